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

Public Class CheckGroupManager
    Public Event CheckedChanged As EventHandler
    Public Sub AddItem(item As CheckBox)
    End Sub
    Public ReadOnly Property CheckedItem As CheckBox
        Get
            Return Nothing
        End Get
    End Property
End Class
