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

Public Class UnitWorkPageFormBase
    Inherits WorkPageFormBase
    Public Sub New()
    End Sub
    Public Sub New(root As Root, containerKeyValue As WorkPageContainerKeys)
    End Sub
    Protected Overridable Sub InitializeUnitForm(titleText As String, workAreaPanel As Panel)
    End Sub
    Protected Overridable Sub RegistButtonClickEvent(sender As Object, e As EventArgs)
    End Sub
    Protected Overridable Sub CancelButtonClickEvent(sender As Object, e As EventArgs)
    End Sub
    Protected Overridable Sub WorkAreaMouseEnterEvent(sender As Object, e As EventArgs)
    End Sub
    Public Overridable Function IsEdited() As Boolean
        Return Nothing
    End Function
    Public Overridable Sub SaveControlValues()
    End Sub
    Protected Overridable Sub OnGroupConfirmDialog_OKButtonClicked(e As GroupConfirmDialog_OkButtonClickEventArgs)
    End Sub
    Protected Overridable Function CreateDefaultSummary() As String
        Return Nothing
    End Function
    Protected Overridable Function GetTemporaryGroup() As Group
        Return Nothing
    End Function
    Protected Property ActiveGroup As Group
    Protected Property ActiveUnitDocument As GroupDocumentBase
    Protected Const _summarySeparator As String = ""
    Protected Sub LoadDescription(panel As Control, document As GroupDocumentBase)
    End Sub
    Protected Sub SaveDescription(panel As Control, document As GroupDocumentBase)
    End Sub
    Protected Sub ConnectDescription(panel As Control)
    End Sub
    Protected Sub ReleaseDescription(panel As Control)
    End Sub
    Public Overridable Sub InitializeInputControlsList(container As Control)
    End Sub
End Class
