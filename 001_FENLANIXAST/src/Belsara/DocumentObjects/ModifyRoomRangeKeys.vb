Namespace Global.Belsara.DocumentObjects

Public Enum ModifyRoomRangeKeys
    全住戸 = 1
    一部住戸 = 2
    ''' <summary>
    ''' Aliases: [False] equals 全住戸 (1) and [True] equals 一部住戸 (2).
    ''' </summary>
    [False] = 全住戸
    [True] = 一部住戸
End Enum

End Namespace
