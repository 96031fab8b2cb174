Imports Belsara.BaseCollections

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' ページのグループの一覧です。Key はグループを識別する番号、Number はグループ番号で、どちらも追加順に振られます。
''' </summary>
Public Class GroupCollection
    Inherits ObjectCollectionBase(Of Group)

    ''' <summary>
    ''' The owning page; Release clears its ActiveGroup and DestGroup when a group goes away.
    ''' </summary>
    Private ReadOnly _owner As GroupDocumentBase

    Friend Sub New(owner As GroupDocumentBase)
        Me._owner = owner
    End Sub

    Public Function Add() As Group
        ' Each of Key and Number is one more than the current maximum, or 1 when empty. Gaps are
        ' not filled: keys {1, 3} give 4. Removing the highest key lets that value be used again.
        Return Me.Add(If(Me._items.Count = 0, 1, Me._items.Max(Function(g) g.Key) + 1),
                      If(Me._items.Count = 0, 1, Me._items.Max(Function(g) g.Number) + 1))
    End Function

    ''' <summary>
    ''' ProjectFile.Read uses this overload to restore the saved Key and Number; the values are
    ''' taken as given.
    ''' </summary>
    Friend Function Add(key As Integer, number As Integer) As Group
        Dim group As New Group(Me._owner, key, number)
        Dim document As Document = Me._owner.Document
        ' When there is no document, Status keeps its 新規設計 default.
        If document IsNot Nothing AndAlso document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
            group.Status = GroupCreationTypeKeys.変更設計
        End If
        Me._items.Add(group)
        Return group
    End Function

    ''' <summary>Key のグループを削除します。</summary>
    Public Sub Remove(key As Integer)
        ' ToList snapshots the matches so _items can be changed inside the loop. An unknown key
        ' does nothing.
        For Each group As Group In Me._items.Where(Function(g) g.Key = key).ToList()
            Me._items.Remove(group)
            Me.Release(group)
        Next
    End Sub

    Public Sub Clear()
        ' Release runs before the list is cleared so the page's ActiveGroup and DestGroup do not
        ' keep pointing at dropped groups.
        For Each group As Group In Me._items
            Me.Release(group)
        Next
        Me._items.Clear()
    End Sub

    Private Sub Release(group As Group)
        ' Otherwise the page would go on reading from or writing to a removed group's
        ' DataDictionary.
        If Me._owner.ActiveGroup Is group Then Me._owner.ActiveGroup = Nothing
        If Me._owner.DestGroup Is group Then Me._owner.DestGroup = Nothing
    End Sub
End Class

End Namespace
