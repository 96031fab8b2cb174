Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.FixedDataObjects

Public Class ConstructionDetailTypeCollection
    Public Function GetEnumerator() As IEnumerator(Of DataFixedKeyObjectItem(Of ConstructionDetailTypes, ConstructionDetailTypeKeys))
        Return Nothing
    End Function
End Class

End Namespace
