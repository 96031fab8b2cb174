Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.PrintDocumentObjects

Public Class LongTermStatic
    Public Shared Sub mountDocument(exSheet As ExcelSheet, document As DocumentBase, groupKey As DescriptionGroupKeys, itemKey As DescriptionItemKeys, cellKey As Integer, ByRef lastRowNumber As Integer)
    End Sub
    Public Shared Sub mountOtherDocument(exSheet As ExcelSheet, document As DocumentBase, groupKey As DescriptionGroupKeys, cellKey As Integer, ByRef lastRowNumber As Integer, columnCount As Integer)
    End Sub
End Class

End Namespace
