Namespace Global.Belsara.DocumentObjects

''' <summary>
''' The only member, value 0, which is the default for ModifyRoom.Status.
''' </summary>
Public Enum ModifyRoomStatusKeys
    通常
End Enum

End Namespace
