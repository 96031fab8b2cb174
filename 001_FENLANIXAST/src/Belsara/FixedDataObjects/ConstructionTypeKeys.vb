Namespace Global.Belsara.FixedDataObjects

Public Enum ConstructionTypeKeys
    ''' <summary>
    ''' 0 means no construction type is chosen.
    ''' </summary>
    [None] = 0
    木造 = 1
End Enum

End Namespace
