Imports Belsara.FixedDataObjects

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 性能表示項目ごとの選択状態です。Item は未登録の項目を未選択で登録して返します。
''' </summary>
Public Class EvaluationItemSelectedStateCollection
    Inherits Dictionary(Of EvaluationItemTypeKeys, EvaluationItemSelectedState)

    Default Public Shadows ReadOnly Property Item(key As EvaluationItemTypeKeys) As EvaluationItemSelectedState
        Get
            If Not Me.ContainsKey(key) Then Me.Add(key, New EvaluationItemSelectedState())
            Return MyBase.Item(key)
        End Get
    End Property

    ''' <summary>key の項目が登録されているかどうかを返します。</summary>
    Public Function Contains(key As EvaluationItemTypeKeys) As Boolean
        Return Me.ContainsKey(key)
    End Function
End Class

End Namespace
