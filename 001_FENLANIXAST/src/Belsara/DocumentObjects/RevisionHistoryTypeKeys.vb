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

Public Enum RevisionHistoryTypeKeys
    受付番号入力
    評価済み
    チェック完了
    中間チェック完了
End Enum

End Namespace
