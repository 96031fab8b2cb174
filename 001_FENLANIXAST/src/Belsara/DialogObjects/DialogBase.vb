Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DialogObjects

Public Class DialogBase
    Inherits Form
    Public Sub New()
    End Sub
    Public Sub New(root As Root)
    End Sub
    Protected ReadOnly Property Root As Root
        Get
            Return Nothing
        End Get
    End Property
    Protected Sub InitializeForm()
    End Sub
End Class

End Namespace
