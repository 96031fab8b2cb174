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

Public Class FixedDatas
    Public Shared ReadOnly Property DisplayItemTypes As DisplayItemTypeCollection
        Get
            Return Nothing
        End Get
    End Property
    Public Shared ReadOnly Property EvaluationItemTypes As EvaluationItemTypeCollection
        Get
            Return Nothing
        End Get
    End Property
    Public Shared ReadOnly Property ConstructionDetailTypes As ConstructionDetailTypeCollection
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
