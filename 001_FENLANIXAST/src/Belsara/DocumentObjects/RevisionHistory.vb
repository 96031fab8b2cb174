Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 物件の修正履歴（受付番号入力、チェック完了、評価済みなど）の1件です。
''' </summary>
Public Class RevisionHistory
    ''' <summary>
    ''' Defaults to 受付番号入力, the enum's 0 value, until assigned.
    ''' </summary>
    Public Property Type As RevisionHistoryTypeKeys
    ''' <summary>
    ''' Holds Date's default value until assigned.
    ''' </summary>
    Public Property DateProperty As Date
End Class

End Namespace
