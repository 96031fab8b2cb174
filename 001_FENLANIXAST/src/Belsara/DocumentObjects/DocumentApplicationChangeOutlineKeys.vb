Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Explicit values from 800 to 820, declared out of numeric order. The numeric value is the key,
''' not the position.
''' </summary>
Public Enum DocumentApplicationChangeOutlineKeys
    住戸範囲区分 = 800
    交付番号下開始 = 805
    交付年月日 = 810
    交付者 = 811
    交付者代表 = 812
    変更概要区分 = 820
    交付番号上 = 803
    交付番号下終了 = 806
    交付番号区分 = 801
    変更住戸数 = 802
End Enum

End Namespace
