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

Public Class PrintDocumentBase
    Public ReadOnly Property Document As Document
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property PaperSizeName As String
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
