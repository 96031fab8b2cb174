Namespace Global.Belsara.DocumentObjects

''' <summary>
''' グループの設計内容を変更した理由です。
''' </summary>
Public Class GroupModifyReason
    ''' <summary>
    ''' Defaults to None, the only member of GroupModifyReasonKeys.
    ''' </summary>
    Public Property ModifyReason As GroupModifyReasonKeys
    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Public Property OtherText As String = ""
End Class

End Namespace
