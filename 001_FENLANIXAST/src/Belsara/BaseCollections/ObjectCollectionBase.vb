Namespace Global.Belsara.BaseCollections

''' <summary>
''' 順序付きの項目を保持するコレクションの基本クラスです。
''' </summary>
Public MustInherit Class ObjectCollectionBase(Of T)
    Implements IEnumerable(Of T)

    ''' <summary>
    ''' Derived classes fill and reorder this list. Count and enumeration order come straight from
    ''' it, and changing it during a For Each makes the List enumerator throw.
    ''' </summary>
    Protected ReadOnly _items As New List(Of T)

    ''' <summary>項目数</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return Me._items.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return Me._items.GetEnumerator()
    End Function

    ''' <summary>
    ''' The non-generic interface method is private, so For Each through IEnumerable still works
    ''' while only the generic GetEnumerator is public.
    ''' </summary>
    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Me._items.GetEnumerator()
    End Function
End Class

End Namespace
