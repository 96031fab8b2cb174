Namespace Global.Belsara.DocumentObjects

''' <summary>
''' A single data key, fixed at 1, for the design type name.
''' </summary>
Public Enum DocumentUnitSoundHeavyFloorKeys
    設計タイプ名 = 1
End Enum

End Namespace
