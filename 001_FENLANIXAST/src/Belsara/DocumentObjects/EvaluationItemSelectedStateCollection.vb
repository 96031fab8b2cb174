Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Class EvaluationItemSelectedStateCollection
    Public ReadOnly Default Property Item(key As EvaluationItemTypeKeys) As EvaluationItemSelectedState
        Get
            Return Nothing
        End Get
    End Property
    Public Function Contains(key As EvaluationItemTypeKeys) As Boolean
        Return Nothing
    End Function
End Class

End Namespace
