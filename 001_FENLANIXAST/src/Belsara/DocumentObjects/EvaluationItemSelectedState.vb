Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 性能表示項目の選択状態です。
''' </summary>
Public Class EvaluationItemSelectedState
    ''' <summary>
    ''' Starts False. ProjectFile writes only the entries where this is True.
    ''' </summary>
    Public Property Selected As Boolean
End Class

End Namespace
