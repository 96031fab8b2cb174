Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Public Enum WorkPageKeys
    [None] = 0
    申請書_変更概要
    申請書_申請者等の概要
    申請書_建築物に関する事項
    申請書_申請する工事の概要
    住戸構成図
    申請書_液状化
    結果確認
    住棟_構造
    住棟_火災_耐火等級
    住棟_劣化の軽減
    住棟_維持管理
    住棟_更新対策
    住戸_火災_感知警報_自住戸 = 300
    住戸_火災_感知警報_他住戸
    住戸_火災_排煙形式
    住戸_火災_平面形状
    住戸_火災_脱出対策
    住戸_火災_耐火等級
    住戸_維持管理
    住戸_更新対策
    住戸_温熱環境_断熱性能
    住戸_温熱環境_一次エネ
    住戸_温熱環境_評価書の表示入力
    住戸_空気_ホルムアルデヒド
    住戸_空気_換気
    住戸_光視環境
    住戸_光視_開口部
    住戸_高齢者_専用
    住戸_高齢者_共用
    住戸_防犯
    住戸_音_重量床
    住戸_音_軽量床
    住戸_音_界壁
    住戸_音_外壁開口部
    長期_可変性 = 480
    長期_維持管理
    長期_高齢者
    長期_省エネ
    長期_劣化の軽減
End Enum
