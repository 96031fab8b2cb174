Namespace Global.Belsara.DocumentObjects

Public Enum GroupModifyReasonKeys
    ''' <summary>
    ''' The only member, value 0, which is also the enum's default.
    ''' </summary>
    [None]
End Enum

End Namespace
