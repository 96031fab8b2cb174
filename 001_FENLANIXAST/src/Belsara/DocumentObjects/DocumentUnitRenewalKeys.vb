Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Enum DocumentUnitRenewalKeys
    設計内容数
    住戸Key
    層数
    タイプ名
    最終グループ番号
    設計内容の要約
    行番号
    躯体天井高_対象住戸床レベル差
    躯体天井高_上階床レベル差
    躯体天井高_上階スラブ符号
    躯体天井高_上階床厚
    低減値
    躯体天井高_低減値
    躯体天井高_表示値
    最低部室_対象住戸床レベル差
    最低部室_上階床レベル差
    最低部室_上階スラブ符号
    最低部室_上階梁成床厚
    最低部室_内法高さ_設計値
    最低部室_内法高さ_低減値
    最低部室_内法高さ_表示値
    最低部室_部位_梁
    最低部室_部位_傾斜屋根
    最低部室_部位_その他
    住戸専用部_壁の有無
    住戸専用部_柱の有無
End Enum

End Namespace
