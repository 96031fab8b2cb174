Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Values are explicit and do not follow declaration order, so Enum.GetValues lists them by value.
''' </summary>
Public Enum TimingOfApplicationKeys
    [None] = 0
    After220401 = 3
    Before220219 = 1
    After220220 = 2
    After221001 = 4
    After230401 = 5
    After251201 = 6
    After260401 = 7
    ストック_3 = 8
End Enum

End Namespace
