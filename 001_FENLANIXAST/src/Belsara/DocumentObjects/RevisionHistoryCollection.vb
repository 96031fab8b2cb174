Imports Belsara.BaseCollections

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 修正履歴です。古いものから順に並びます。
''' </summary>
Public Class RevisionHistoryCollection
    Inherits ObjectCollectionBase(Of RevisionHistory)

    ''' <summary>
    ''' Index 0 is the oldest entry, because Add only ever appends.
    ''' </summary>
    Public Function ItemAt(index As Integer) As RevisionHistory
        Return Me._items(index)
    End Function

    ''' <summary>
    ''' Appends a blank entry at the end, which keeps oldest-first order; the caller fills in Type
    ''' and DateProperty on the returned object.
    ''' </summary>
    Public Function Add() As RevisionHistory
        Dim history As New RevisionHistory()
        Me._items.Add(history)
        Return history
    End Function

    Public Sub Clear()
        Me._items.Clear()
    End Sub
End Class

End Namespace
