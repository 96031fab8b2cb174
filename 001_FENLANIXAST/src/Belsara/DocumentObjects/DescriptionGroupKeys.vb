Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Outer keys of DocumentBase's descriptions. The values are explicit, so member order does not
''' matter.
''' </summary>
Public Enum DescriptionGroupKeys
    グループ2 = 2
    グループ1 = 1
End Enum

End Namespace
