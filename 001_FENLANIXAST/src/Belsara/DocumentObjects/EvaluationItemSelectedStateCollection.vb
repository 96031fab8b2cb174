Imports Belsara.FixedDataObjects

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 性能表示項目ごとの選択状態です。すべての項目を未選択で持ちます。
''' </summary>
Public Class EvaluationItemSelectedStateCollection
    Inherits Dictionary(Of EvaluationItemTypeKeys, EvaluationItemSelectedState)

    Public Sub New()
        ' Pre-fills one entry for each enum value, so indexing by any defined key finds an entry
        ' and ProjectFile.ReadStates can set Selected directly.
        For Each key As EvaluationItemTypeKeys In [Enum].GetValues(GetType(EvaluationItemTypeKeys))
            Me.Add(key, New EvaluationItemSelectedState())
        Next
    End Sub

    ''' <summary>key の項目が登録されているかどうかを返します。</summary>
    Public Function Contains(key As EvaluationItemTypeKeys) As Boolean
        ' Same result as ContainsKey. Since the constructor adds every defined value, this is
        ' False only for keys outside the enum or for entries removed later.
        Return Me.ContainsKey(key)
    End Function
End Class

End Namespace
