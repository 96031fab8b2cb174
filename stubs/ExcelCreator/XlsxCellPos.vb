Namespace ExcelCreator

Public Class XlsxCellPos
    Public Property RowHeight As Double
End Class

End Namespace
