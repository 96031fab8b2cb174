' Stand-in for Excel's PageSetup of a worksheet (see Application.vb); the settings go to the ClosedXML sheet.
Imports ClosedXML.Excel

Namespace Excel

    ''' <summary>
    ''' シートのページ設定。Excel と同じく、Zoom が False のとき FitToPagesWide/FitToPagesTall
    ''' (False は枚数の制限なし)で縮小します。
    ''' </summary>
    Public Class PageSetup
        Private ReadOnly _setup As IXLPageSetup

        Friend Sub New(setup As IXLPageSetup)
            _setup = setup
        End Sub

        ''' <summary>拡大縮小率(%)。False で FitToPages の指定に従います。</summary>
        Public WriteOnly Property Zoom As Object
            Set(value As Object)
                If Not TypeOf value Is Boolean Then
                    _setup.Scale = CInt(value)
                    _setup.PagesWide = 0
                    _setup.PagesTall = 0
                End If
            End Set
        End Property

        ''' <summary>横の枚数。False で制限なし。</summary>
        Public WriteOnly Property FitToPagesWide As Object
            Set(value As Object)
                _setup.PagesWide = PageCount(value)
            End Set
        End Property

        ''' <summary>縦の枚数。False で制限なし。</summary>
        Public WriteOnly Property FitToPagesTall As Object
            Set(value As Object)
                _setup.PagesTall = PageCount(value)
            End Set
        End Property

        Private Shared Function PageCount(value As Object) As Integer
            Return If(TypeOf value Is Boolean, 0, CInt(value))
        End Function

        ''' <summary>用紙サイズ(Excel の XlPaperSize の番号)</summary>
        Public WriteOnly Property PaperSize As Integer
            Set(value As Integer)
                _setup.PaperSize = CType(value, XLPaperSize)
            End Set
        End Property
    End Class

End Namespace
