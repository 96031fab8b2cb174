Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Implicit values: 表紙 is 0 and 別紙 is 1.
''' </summary>
Public Enum OutlineTypeKeys
    表紙
    別紙
End Enum

End Namespace
