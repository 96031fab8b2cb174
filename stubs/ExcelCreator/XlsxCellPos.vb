' Stand-in for the ExcelCreator cell object (ExcelCreator.XlsxCellPos) that XlsxCreator.Pos returns,
' written from its callers in this program; the cell is a ClosedXML cell.
Imports ClosedXML.Excel

Namespace ExcelCreator

    ''' <summary>
    ''' XlsxCreator.Pos が返すセル
    ''' </summary>
    Public Class XlsxCellPos
        Private ReadOnly _cell As IXLCell

        Friend Sub New(cell As IXLCell)
            _cell = cell
        End Sub

        ''' <summary>セルの値。Nothing は空のセルになります。</summary>
        Public WriteOnly Property Value As Object
            Set(value As Object)
                _cell.Value = XLCellValue.FromObject(value)
            End Set
        End Property

        ''' <summary>セルの行の高さ(ポイント)</summary>
        Public WriteOnly Property RowHeight As Double
            Set(value As Double)
                _cell.WorksheetRow().Height = value
            End Set
        End Property

        ''' <summary>True でこのセルの行の上に改ページを入れます。</summary>
        Public WriteOnly Property Break As Boolean
            Set(value As Boolean)
                If value Then
                    _cell.Worksheet.PageSetup.AddHorizontalPageBreak(_cell.Address.RowNumber - 1)
                End If
            End Set
        End Property
    End Class

End Namespace
