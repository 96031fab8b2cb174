Imports System.ComponentModel

''' <summary>
''' グループ登録確認ダイアログのＯＫボタンのイベントパラメーター。Cancel を True にするとダイアログを閉じず、登録しない。
''' </summary>
Public Class GroupConfirmDialog_OkButtonClickEventArgs
    Inherits CancelEventArgs
End Class
