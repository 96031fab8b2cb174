Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Public Class WorkPage
    Inherits Form
    Public ReadOnly Property Key As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable Sub RefreshPage()
    End Sub
End Class
