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

Public Enum DocumentApplicationLiquefactionKeys
    広域_液状化マップ_情報
    広域_液状化マップ_表記事項
    広域_液状化マップ_備考出典
    広域_液状化履歴_情報
    広域_液状化履歴_履歴あり
    広域_液状化履歴_履歴なし
    広域_液状化履歴_備考出典
    広域_地形分類_情報
    広域_地形分類_地形名称
    広域_地形分類_備考出典
    広域_土地利用_情報
    広域_土地利用_旧利用_水田
    広域_土地利用_旧利用_池沼
    広域_土地利用_旧利用_海
    広域_土地利用_旧利用_その他
    広域_土地利用_旧その他内容
    広域_土地利用_備考出典
    個別_地盤調査_情報
    個別_地盤調査_調査方法
    個別_地盤調査_調査仕様
    個別_地盤調査_試料あり
    個別_地盤調査_試料なし
    個別_地盤調査_備考
    個別_地下水位_情報
    個別_地下水位_地下水位
    個別_地下水位_測定方法
    個別_地下水位_備考
    個別_地盤調査指標_情報
    個別_地盤調査指標_指標備考
    個別_宅地造成_情報
    個別_宅地造成_図面あり
    個別_宅地造成_図面なし
    個別_宅地造成_備考
    個別_地盤工事_情報
    個別_地盤工事_工法分類
    個別_地盤工事_工法名称
    個別_地盤工事_施工時期
    個別_地盤工事_工事内容
    個別_地盤工事_報告書あり
    個別_地盤工事_報告書なし
    個別_地盤工事_備考
    個別_その他工事_情報
    個別_その他工事_工法分類
    個別_その他工事_工法名称
    個別_その他工事_施工時期
    個別_その他工事_工事内容
    個別_その他工事_報告書あり
    個別_その他工事_報告書なし
    個別_その他工事_備考
    基礎工事_情報
    基礎工事_工法分類
    基礎工事_工法名称
    基礎工事_施工時期
    基礎工事_工事内容
    基礎工事_備考
    全体_備考
End Enum

End Namespace
