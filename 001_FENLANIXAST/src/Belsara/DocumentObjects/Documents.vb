Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 開いている物件と、アクティブな物件、最近使ったファイルの一覧です。
''' </summary>
Public Class Documents

    ''' <summary>最近使ったファイルの最大数</summary>
    Public Const MaxFileAccessHistrys As Integer = 4

    ''' <summary>
    ''' Holds open documents in the order Add created them. Remove drops one without changing
    ''' _activeItem.
    ''' </summary>
    Private ReadOnly _items As New List(Of Document)
    Private _activeItem As Document

    Public Sub New(root As Root)
        Me.Root = root
    End Sub

    Public ReadOnly Property Root As Root

    ''' <summary>最近使ったファイル（新しい順）</summary>
    Public ReadOnly Property FileAccessHistrys As New List(Of String)

    Public Event ItemAdded As EventHandler
    Public Event FileAccessHistryChanged As EventHandler
    Public Event ActiveItemChanged As EventHandler

    ''' <summary>アクティブな物件です。</summary>
    Public Property ActiveItem As Document
        Get
            Return Me._activeItem
        End Get
        Set(value As Document)
            ' Assigning the same instance again does nothing, so ActiveItemChanged fires only on a
            ' real change, including a change to or from Nothing.
            If value Is Me._activeItem Then Return
            Me._activeItem = value
            RaiseEvent ActiveItemChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>新しい物件を追加します（アクティブにはしません）。</summary>
    Public Function Add() As Document
        ' The new document gets this collection as its owner. ItemAdded is raised after the
        ' document is in _items.
        Dim document As New Document(Me)
        Me._items.Add(document)
        RaiseEvent ItemAdded(Me, EventArgs.Empty)
        Return document
    End Function

    Friend Sub Remove(document As Document)
        Me._items.Remove(document)
    End Sub

    ''' <summary>path を最近使ったファイルの先頭に入れます（開いたとき、保存したときに呼びます）。</summary>
    Public Sub AddFileAccessHistry(path As String)
        ' Example with history [B, A, C, D]: adding "a" removes A case-insensitively and inserts
        ' "a" first, giving [a, B, C, D]. Adding E gives five entries, and RemoveRange(4, 1) cuts
        ' them to [E, B, A, C].
        Me.FileAccessHistrys.RemoveAll(Function(p) String.Equals(p, path, StringComparison.OrdinalIgnoreCase))
        Me.FileAccessHistrys.Insert(0, path)
        If Me.FileAccessHistrys.Count > MaxFileAccessHistrys Then Me.FileAccessHistrys.RemoveRange(MaxFileAccessHistrys, Me.FileAccessHistrys.Count - MaxFileAccessHistrys)
        ' Raised on every call, even when path was already first and the list did not change.
        RaiseEvent FileAccessHistryChanged(Me, EventArgs.Empty)
    End Sub
End Class

End Namespace
