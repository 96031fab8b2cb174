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

Public Class ContainerFormBase
    Inherits Form
    Public Sub New()
    End Sub
    Protected _root As Root
    Protected _menuToolStripButtonBackColor As Color
    Protected _menuToolStripLabelBackColor As Color
    Protected _menuToolStripLabelForeColor As Color
    Protected _menuToolStripItemPaddingAll As Integer
    Protected _menuToolStripItemLargeMargin As Integer
    Public ReadOnly Property Root As Root
        Get
            Return Nothing
        End Get
    End Property
    Protected ReadOnly Property HelpIndexForm As HelpIndexForm
        Get
            Return Nothing
        End Get
    End Property
    Protected Sub HelpToolStripButtonClickEvent(sender As Object, e As EventArgs)
    End Sub
    Public Sub New(root As Root, containerKeyValue As WorkPageContainerKeys)
    End Sub
    Protected Overridable Sub InitializeMainWindow()
    End Sub
    Public Overridable ReadOnly Property ContainerWindow As Control
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable Sub InitializeContainer(newWorkPage As WorkPage)
    End Sub
    Protected Overridable Sub SetHelpIndexes()
    End Sub
    Public Overridable Sub SetMenuSplitterPaneWidth(value As Integer)
    End Sub
End Class
