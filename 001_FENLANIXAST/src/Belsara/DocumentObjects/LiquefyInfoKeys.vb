Namespace Global.Belsara.DocumentObjects

Public Enum LiquefyInfoKeys
    ''' <summary>
    ''' [None] is 0, the enum's default. The other three follow as 1 to 3.
    ''' </summary>
    [None]
    情報あり
    情報なし
    情報不明
End Enum

End Namespace
