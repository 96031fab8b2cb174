Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 物件の属性です。
''' </summary>
Public Class DocumentProperties
    ''' <summary>
    ''' Starts as 新規. Document.ConvertModifyDesignDocument switches it to 変更.
    ''' </summary>
    Public Property ProjectFileMode As ProjectFileModeKeys = ProjectFileModeKeys.新規
    Public Property TimingOfApplication As TimingOfApplicationKeys = TimingOfApplicationKeys.None
    ''' <summary>
    ''' Document.ConvertModifyDesignDocument sets this and RoomDecided back to False.
    ''' </summary>
    Public Property Evaluated As Boolean
    Public Property SubjectName As String = ""
    Public Property ReceiptNumber As String = ""
    Public Property ReceiptDate As Date
    Public Property ApplyDate As String = ""
    Public Property CheckCount As Integer
    ''' <summary>
    ''' Document.ConvertModifyDesignDocument raises it by one on each call.
    ''' </summary>
    Public Property ModifyCount As Integer
    Public Property ModifyConstrunctionCount As Integer
    Public Property RoomDecided As Boolean
    Public Property InputLivingAreaReport4 As Boolean
    Public Property ConstructionApplicationReportImported As Boolean
    Public Property SubmissionCode As String = ""
    ''' <summary>
    ''' Document.Save writes the assembly's informational version here just before serializing. It
    ''' is left as it was when that attribute is absent.
    ''' </summary>
    Public Property VersionOfLastSaved As String = ""
End Class

End Namespace
