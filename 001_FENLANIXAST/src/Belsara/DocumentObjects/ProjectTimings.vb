Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 2 is the only value set; no member is named for 0.
''' </summary>
Public Enum ProjectTimings
    _20090220 = 2
End Enum

End Namespace
