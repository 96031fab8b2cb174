Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Implicit values from 0 in order; for example 構造 is 2 and 一部 is 3. They are passed to the Integer
''' key methods of DocumentBase.
''' </summary>
Public Enum DocumentApplicationBuildingKeys
    建物全体
    評価対象戸数
    構造
    一部
    地名都道府県
    地名市区郡
    地名区町村
    地名番地
    表示都道府県
    表示市区郡
    表示区町村
    表示番地
    都市計画区域
    防火地域
    敷地面積
    建て方
    建築面積
    延べ面積
    最高の高さ
    地上
    地下
    最高の軒の高さ
End Enum

End Namespace
