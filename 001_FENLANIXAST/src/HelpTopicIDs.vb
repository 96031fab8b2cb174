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

Public Enum HelpTopicIDs
    変更の概要
    申請書の作成
    申請者等の概要
    性能表示項目の選択
    代表者以外の申請者等の概要
    建築物に関する事項
    住戸に関する事項一覧
    起動画面_メインメニュー
    変更設計評価申請データの作成
    建設評価申請用エクセルデータ出力
    住戸構成図の作成トップ
    変更表示事項の選択
    構造の安定
    火災時の安全_住棟
    劣化の軽減
    維持管理対策等級_共用配管_住棟
    更新対策_共用排水管_住棟
    火災時の安全_住戸
    維持管理対策等級_専用配管
    更新対策_住戸
    温熱環境
    空気環境
    光環境
    高齢者等への配慮_専用部分
    高齢者等への配慮_共用部分
    防犯
    音環境
    結果確認
    修正履歴
    住戸_温熱環境_評価書の表示入力
    一次エネルギー消費量等級
End Enum
