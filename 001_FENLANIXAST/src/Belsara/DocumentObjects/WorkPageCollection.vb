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

Public Class WorkPageCollection
    Public ReadOnly Property ActiveItem As WorkPage
        Get
            Return Nothing
        End Get
    End Property
    Public Sub ReturnMainMenu()
    End Sub
    Public ReadOnly Property WorkPageContainerCollection As WorkPageContainerCollection
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
