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

Public Class RevisionHistoryCollection
    Public ReadOnly Property Count As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Function ItemAt(index As Integer) As RevisionHistory
        Return Nothing
    End Function
End Class

End Namespace
