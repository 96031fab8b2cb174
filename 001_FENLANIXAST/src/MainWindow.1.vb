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

Partial Public Class MainWindow

    Public Function OpenDocument(ByVal filePath As String, ByVal isNew As Boolean) As Boolean
        Return False
    End Function

    Private Function DocumentCloseValidation() As Boolean
        Return True
    End Function

    Private Sub RefreshModifyModeButtonState()
    End Sub

    Private Sub RefreshDocumentFileAccessHistrys()
    End Sub

    Private Sub documents_ItemAdded(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub documents_FileAccessHistryChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub documents_ActiveItemChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Enum MonitorFlags
        MONITOR_DEFAULTTONULL = 0
        MONITOR_DEFAULTTOPRIMARY = 1
        MONITOR_DEFAULTTONEAREST = 2
    End Enum
End Class
