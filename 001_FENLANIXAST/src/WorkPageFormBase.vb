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

Public Class WorkPageFormBase
    Inherits WorkPage
    Protected _root As Root
    Protected _document As Document
    Public Sub New()
    End Sub
    Public Sub New(root As Root, containerKeyValue As WorkPageContainerKeys)
    End Sub
    Public Overridable Sub StorePage()
    End Sub
    Public Overridable Sub ResetPage()
    End Sub
    Public Overridable Sub WorkPageClosing()
    End Sub
    Protected Overridable Sub OnContainerBeforeMenuButtonClick(ByRef cancel As Boolean)
    End Sub
    Protected Overridable Sub WorkPageFormBase_Shown(sender As Object, e As EventArgs)
    End Sub
    Protected Const ControlMargin As Integer = 0
    Protected Const FormMarginLeft As Integer = 0
    Protected Const ImageButtonWidth As Integer = 0
    Protected Const ImageButtonHeight As Integer = 0
    Protected ReadOnly Property ExternalStrBackColor As Color
        Get
            Return Nothing
        End Get
    End Property
    Protected Function InstrExternalStr(text As String) As Integer
        Return Nothing
    End Function
    Protected Sub InitializeControlDesignSettings(target As Control)
    End Sub
    Protected Sub InitializeTabIndex(target As Control)
    End Sub
    Protected WithEvents _titleLabel As Label
    Protected WithEvents _baseWorkAreaPanel As Panel
    Protected _displayItemKey As WorkPageKeys
    Protected _inputControls As List(Of Control)
    Protected Function GetCheckBoxByName(name As String, container As Control) As CheckBox
        Return Nothing
    End Function
    Protected Property Initializing As Boolean
    Protected Property DocumentWorkArea As Control
    Protected ReadOnly Property InputControls As List(Of Control)
        Get
            Return Nothing
        End Get
    End Property
    Protected Function ConvertControlValueToObject(target As Control) As Object
        Return Nothing
    End Function
    Protected Property CancelStorePage As Boolean
    Protected ReadOnly Property PageResetting As Boolean
        Get
            Return Nothing
        End Get
    End Property
    Protected Function GetAllControls(parent As Control) As Control()
        Return Nothing
    End Function
    Protected Function GetControlByName(name As String) As Control
        Return Nothing
    End Function
End Class
