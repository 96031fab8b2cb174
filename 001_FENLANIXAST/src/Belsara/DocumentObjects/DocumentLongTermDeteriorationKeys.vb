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

Public Enum DocumentLongTermDeteriorationKeys
    木造_認定書等_活用
    木造_外壁の軸組等_外壁通気構造等
    木造_外壁の軸組等_外壁通気構造等_柱_薬剤処理
    木造_外壁の軸組等_外壁通気構造等_柱_小計135mm
    木造_外壁の軸組等_外壁通気構造等_柱_耐久性区分D1小計120mm
    木造_外壁の軸組等_外壁通気構造等_柱_ヒノキ等の高耐久樹種
    木造_外壁の軸組等_外壁通気構造等_軸材_製材集成材等
    木造_外壁の軸組等_外壁通気構造等_軸材_ヒノキ等の高耐久樹種
    木造_外壁の軸組等_外壁通気構造等_合板
    木造_外壁の軸組等_外壁通気構造等_K3以上の薬剤処理
    木造_外壁の軸組等_外壁通気構造等_その他
    木造_土台_土台に接する外壁下端水切り
    木造_土台_K3以上の薬剤処理
    木造_土台_ヒノキ等の高耐久樹種
    木造_土台_その他
    木造_防水_浴室_浴室ユニット
    木造_防水_浴室_外壁軸組等の防腐措置等
    木造_防水_浴室_その他
    木造_防水_脱衣室_防水上有効な仕上げ
    木造_防水_脱衣室_外壁軸組等の防腐措置等
    木造_防水_脱衣室_その他
    木造_地盤_防蟻措置_有り
    木造_地盤_防蟻措置_対象区域外
    木造_地盤_防蟻措置_べた基礎等
    木造_地盤_防蟻措置_土壌処理
    木造_地盤_防蟻措置_その他
    木造_基礎高さ_地面から基礎上端まで400mm以上
    木造_床下防湿措置等_防湿方法_コンクリート
    木造_床下防湿措置等_防湿方法_防湿フィルム
    木造_床下防湿措置等_防湿方法_その他
    木造_床下防湿措置等_換気措置
    木造_床下防湿措置等_換気措置_換気口
    木造_床下防湿措置等_換気措置_ねこ土台
    木造_床下防湿措置等_換気措置_その他
    木造_床下防湿措置等_換気措置_基礎断熱工法
    木造_小屋裏換気_小屋裏有り
    木造_小屋裏換気_小屋裏無し
    木造_点検措置_床下空間ごとに点検口を設置
    木造_点検措置_小屋裏空間ごとに点検口を設置
    木造_点検措置_床下空間の有効高さ330mm以上
    木造_点検措置_上記寸法に満たない部分の無
    木造_点検措置_上記寸法に満たない部分の有
End Enum

End Namespace
