' Two keys for how a group is created: 変更設計 is 0 and 新規設計 is 1.
Namespace Global.Belsara.DocumentObjects

Public Enum GroupCreationTypeKeys
    変更設計
    新規設計
End Enum

End Namespace
