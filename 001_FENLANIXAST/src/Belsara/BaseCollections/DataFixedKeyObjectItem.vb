Namespace Global.Belsara.BaseCollections

''' <summary>
''' 固定キーと項目の組です。表示名は項目の ToString です。
''' </summary>
Public Class DataFixedKeyObjectItem(Of TItem, TKey)

    Public Sub New(key As TKey, item As TItem)
        Me.Key = key
        Me.Item = item
    End Sub

    Public ReadOnly Property Key As TKey
    Public ReadOnly Property Item As TItem

    ''' <summary>
    ''' List controls that display items through ToString show the Item's text while Key stays
    ''' hidden. A Nothing Item makes this throw.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Item.ToString()
    End Function
End Class

End Namespace
