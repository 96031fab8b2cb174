Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Implicit values 0 to 2. Each page has its own dictionary, so other pages may use the same
''' numbers.
''' </summary>
Public Enum DocumentApplicationConstructionOutlineKeys
    工事着手年月日
    工事完了予定年月日
    住戸範囲区分
End Enum

End Namespace
