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

Public Class DisplayItemType
    Public ReadOnly Property Text As String
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Note As String
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
