Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Values are set explicitly, so the order of the members does not set them.
''' </summary>
Public Enum DocumentUnitLightEnvironmentKeys
    居室面積 = 100
    Offset = 1
End Enum

End Namespace
