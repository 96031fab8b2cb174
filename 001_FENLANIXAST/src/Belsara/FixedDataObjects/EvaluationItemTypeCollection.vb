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

Public Class EvaluationItemTypeCollection
    Public ReadOnly Default Property Item(key As EvaluationItemTypeKeys) As EvaluationItemType
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
