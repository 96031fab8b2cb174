Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' 性能表示項目ごとの固定情報です。
''' </summary>
Public Class EvaluationItemTypeCollection

    ''' <summary>
    ''' One entry per defined key, made when the collection is built.
    ''' </summary>
    Private ReadOnly _items As New Dictionary(Of EvaluationItemTypeKeys, EvaluationItemType)

    Friend Sub New()
        For Each key As EvaluationItemTypeKeys In [Enum].GetValues(GetType(EvaluationItemTypeKeys))
            Me._items(key) = New EvaluationItemType()
        Next
    End Sub

    Public ReadOnly Default Property Item(key As EvaluationItemTypeKeys) As EvaluationItemType
        Get
            ' Returns the same instance each time, so MustSelect changes persist. A value not
            ' defined in the enum throws KeyNotFoundException.
            Return Me._items(key)
        End Get
    End Property
End Class

End Namespace
