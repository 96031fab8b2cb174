Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects

Namespace Global.Belsara.UserControlObjects

Public Class GroupCheckBox
    Inherits UserControl
    Public Event CheckedChanged As EventHandler
    Public Function AddItem(text As String, tag As Object) As CheckBox
        Return Nothing
    End Function
    Public ReadOnly Property Items As List(Of CheckBox)
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property CheckedItem As CheckBox
        Get
            Return Nothing
        End Get
    End Property
    Public Function FindItemByTag(tag As Object, flag As Boolean) As CheckBox
        Return Nothing
    End Function
    Public Property AutoHeight As Boolean
    Public Property Exclusive As Boolean
    Public Property FixedColumnPitch As Boolean
    Public Property GroupBoxText As String
    Public Property GroupCheckBoxRowColumnPriorityKey As Belsara.UserControlObjects.GroupCheckBox.GroupCheckBoxRowColumnPriorityKeys
    Public Property ItemHeight As Integer
    Public Property ItemSpace As Integer
    Public Property ItemVerticalSpace As Integer
    Public Property MaxColumns As Integer
    Public Property MaxRows As Integer
    Public Property MaximumColumnSpan As Integer
    Public Property NonItemText As String
    Public Property RowMode As Boolean
    Public Property ShowGroupBox As Boolean
    Public Property Updatable As Boolean
    Public Enum GroupCheckBoxRowColumnPriorityKeys
        Row
        Column
    End Enum
End Class

End Namespace
