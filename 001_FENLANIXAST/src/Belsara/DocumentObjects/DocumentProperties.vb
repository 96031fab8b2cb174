Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Class DocumentProperties
    Public Property ProjectFileMode As ProjectFileModeKeys
    Public Property TimingOfApplication As TimingOfApplicationKeys
    Public Property Evaluated As Boolean
    Public Property SubjectName As String
    Public Property ReceiptNumber As String
    Public Property ReceiptDate As Date
    Public Property ApplyDate As String
    Public Property CheckCount As Integer
    Public Property ModifyCount As Integer
    Public Property ModifyConstrunctionCount As Integer
    Public Property RoomDecided As Boolean
    Public Property InputLivingAreaReport4 As Boolean
    Public Property ConstructionApplicationReportImported As Boolean
    Public Property SubmissionCode As String
    Public Property VersionOfLastSaved As String
End Class

End Namespace
