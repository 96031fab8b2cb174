Namespace Global.Belsara.FixedDataObjects

Public Enum ConstructionDetailTypeKeys
    ''' <summary>
    ''' 0 means no construction detail is chosen.
    ''' </summary>
    [None] = 0
    木造 = 1
End Enum

End Namespace
