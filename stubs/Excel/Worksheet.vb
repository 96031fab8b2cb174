' Stand-in for an Excel worksheet (see Application.vb).
Imports ClosedXML.Excel

Namespace Excel

    ''' <summary>
    ''' ブックのシート
    ''' </summary>
    Public Class Worksheet
        Private ReadOnly _sheet As IXLWorksheet

        Friend Sub New(sheet As IXLWorksheet)
            _sheet = sheet
        End Sub

        ''' <summary>シートのページ設定</summary>
        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(_sheet.PageSetup)
            End Get
        End Property
    End Class

End Namespace
