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

Public Enum DocumentLongTermEarthquakeKeys
    構造躯体_免震建築物
    構造躯体_その他
    その他_耐震倒壊_等級
    その他_認定書等_活用
    木造その他_構造計算方法_壁量計算等
    木造その他_構造計算方法_壁量計算等_横架材_許容応力度計算
    木造その他_構造計算方法_壁量計算等_横架材_スパン
    木造その他_構造計算方法_壁量計算等_基礎_許容応力度計算
    木造その他_構造計算方法_壁量計算等_基礎_スパン
    木造その他_構造計算方法_木造の壁量計算基準_新基準
    木造その他_構造計算方法_木造の壁量計算基準_旧基準
    木造その他_構造計算方法_許容応力度計算
    木造その他_構造計算方法_許容応力度計算_偏心率0点3以下
    木造その他_構造計算方法_許容応力度計算_偏心率の検討
    木造その他_構造計算方法_許容応力度計算_告1540号第10第2号
    木造その他_構造計算方法_その他の計算方法
    木造その他_構造計算方法_大臣認定書の活用
    木造その他_限界耐力計算_限界耐力計算による
    木造その他_限界耐力計算_各階の安全限界変形の基準に適合
    免震_免震建築物_平成12年建設省告示
    免震_免震建築物_大臣認定書の活用
    免震_免震建築物_その他
    免震_免震建築物_免震層及び免震材料の維持管理に関する図書の作成
End Enum

End Namespace
