Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Inner keys of each description group. The values are implicit, counting from 0 in declaration
''' order.
''' </summary>
Public Enum DescriptionItemKeys
    仕上表
    立面図
    断面図
    矩計図
    伏図等
    平面図
    仕様書
    計算書
    認定書_基準法
    設備図
    建具表
    温熱係数表
    断熱範囲図
    その他
    その他2
    その他3
End Enum

End Namespace
