Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Values are explicit and not in declaration order, so sorting by value differs from the listed
''' order.
''' </summary>
Public Enum FENLANIXAppliedTimingKeys
    平成27年12月1日 = 6
    平成26年10月1日以降 = 4
    平成25年10月1日以降 = 3
    平成25年4月1日以降__平成25年基準改正 = 5
End Enum

End Namespace
