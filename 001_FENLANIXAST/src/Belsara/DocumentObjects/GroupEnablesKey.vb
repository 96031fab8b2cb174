Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Implicit values 0 to 3, in declaration order.
''' </summary>
Public Enum GroupEnablesKey
    済1
    該当1
    済2
    該当2
End Enum

End Namespace
