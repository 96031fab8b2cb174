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

Public Class GroupModifyReasonDialog
    Inherits Belsara.DialogObjects.DialogBase
    Public Sub New()
    End Sub
    Public Property ModifyReason As GroupModifyReasonKeys
    Public Property OtherText As String
End Class
