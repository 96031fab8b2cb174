Namespace Global.Belsara.DocumentObjects

Public Enum DevelopmentLawImplementationTiming
    ''' <summary>
    ''' This is the only member, with explicit value 2. A variable left at its default holds 0,
    ''' which names no member.
    ''' </summary>
    LawVersion220220 = 2
End Enum

End Namespace
