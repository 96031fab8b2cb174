Namespace ExcelCreator

Public Class XlsxCreator
    Public Function Pos(x As Integer, y As Integer) As ExcelCreator.XlsxCellPos
        Return Nothing
    End Function
End Class

End Namespace
