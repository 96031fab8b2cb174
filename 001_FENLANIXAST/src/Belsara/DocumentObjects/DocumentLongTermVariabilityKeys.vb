Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 設計内容数 is 100, and 住戸Key follows as 101.
''' </summary>
Public Enum DocumentLongTermVariabilityKeys
    設計内容数 = 100
    住戸Key
End Enum

End Namespace
