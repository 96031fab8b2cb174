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

Public Class AppConfig
    Public Property CurrentFolderPath As String
    Public Property MenuSplitterPaneWidth As Integer
    Public ReadOnly Property EnvironmentColors As EnvironmentColors
        Get
            Return Nothing
        End Get
    End Property
    Public Function GetFormSize(form As Form) As Size
        Return Nothing
    End Function
    Public Function GetFormLocation(form As Form) As Point
        Return Nothing
    End Function
    Public Sub SetFormPosInScreen(form As Form)
    End Sub
    Public Function GetFormWindowState(form As Form, defaultState As FormWindowState) As FormWindowState
        Return Nothing
    End Function
    Public Sub SetFormBounds(form As Form)
    End Sub
End Class
