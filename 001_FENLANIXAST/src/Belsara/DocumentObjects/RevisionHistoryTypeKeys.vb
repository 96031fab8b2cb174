Namespace Global.Belsara.DocumentObjects

''' <summary>
''' No values are set, so they count from 0 in declaration order and 受付番号入力 is the default.
''' </summary>
Public Enum RevisionHistoryTypeKeys
    受付番号入力
    評価済み
    チェック完了
    中間チェック完了
End Enum

End Namespace
