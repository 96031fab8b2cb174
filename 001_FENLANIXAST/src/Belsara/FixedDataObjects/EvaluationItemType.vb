Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' 性能表示項目の固定情報です。MustSelect は申請予定時期によって切り替わります（選択必須）。
''' </summary>
Public Class EvaluationItemType
    ''' <summary>
    ''' False until set; each key shares one instance, so a change is seen by all readers.
    ''' </summary>
    Public Property MustSelect As Boolean
End Class

End Namespace
