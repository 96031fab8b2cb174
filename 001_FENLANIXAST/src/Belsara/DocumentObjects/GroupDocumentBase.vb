Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 住戸をグループに分けて入力するページです。値の読み出しは選択中のグループ（ActiveGroup）から、
''' 書き込みは登録先のグループ（DestGroup、無ければ ActiveGroup）へ行います。
''' グループが選択されていなければページ自身のデータです。DestGroup は登録（StorePage）の間だけ設定します。
''' 記載図書（Item）は全グループ共通で、ページ自身のものです（5-2 のページの「記載図書 (全グループ共通)」）。
''' </summary>
Public Class GroupDocumentBase
    Inherits DocumentBase

    Public Sub New(document As Document, displayItemKey As WorkPageKeys)
        MyBase.New(document)
        Me.DisplayItemKey = displayItemKey
        ' Groups gets this page as owner so each group can reach Document and the Active and Dest
        ' slots.
        Me.Groups = New GroupCollection(Me)
    End Sub

    ''' <summary>
    ''' Nothing means reads use the page's own data.
    ''' </summary>
    Public Property ActiveGroup As Group
    ''' <summary>
    ''' When set, writes go to this group even if a different group is active.
    ''' </summary>
    Public Property DestGroup As Group
    ''' <summary>このページの WorkPageKeys</summary>
    Public ReadOnly Property DisplayItemKey As WorkPageKeys
    Public ReadOnly Property Groups As GroupCollection

    ''' <summary>
    ''' Gives Group and GroupCollection in this assembly access to the base's _document.
    ''' </summary>
    Friend ReadOnly Property Document As Document
        Get
            Return Me._document
        End Get
    End Property

    Public Overrides ReadOnly Property DataDictionary As Dictionary(Of Integer, String)
        Get
            ' Example: with group 2 active, a read of key 1 looks only in group 2's dictionary.
            ' With no group active, it uses the page's own dictionary.
            If Me.ActiveGroup IsNot Nothing Then Return Me.ActiveGroup.DataDictionary
            Return MyBase.DataDictionary
        End Get
    End Property

    Protected Overrides ReadOnly Property WriteDictionary As Dictionary(Of Integer, String)
        Get
            ' Write target, in order: DestGroup, then ActiveGroup through DataDictionary, then the
            ' page itself.
            If Me.DestGroup IsNot Nothing Then Return Me.DestGroup.DataDictionary
            Return Me.DataDictionary
        End Get
    End Property

    ''' <summary>room を含むグループを返します。無ければ Nothing です。</summary>
    Public Function FindRoom(room As DiagramRoom) As Group
        ' Matches the exact room instance. If a room sits in two groups, the earlier group in the
        ' collection wins.
        Return Me.Groups.FirstOrDefault(Function(g) g.UnitList.Contains(room))
    End Function

    Public Function BaseGetBoolValue(key As Integer) As Boolean
        ' A public wrapper around the inherited GetBoolValue.
        Return Me.GetBoolValue(key)
    End Function

    Public Overrides Sub Clear()
        ' Base data is cleared first. Groups.Clear then also resets ActiveGroup and DestGroup.
        MyBase.Clear()
        Me.Groups.Clear()
    End Sub
End Class

End Namespace
