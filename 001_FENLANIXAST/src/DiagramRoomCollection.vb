Imports Belsara.BaseCollections

''' <summary>
''' 住戸構成図の住戸の一覧です（住戸構成図の順）。住戸は Key で探せます。
''' </summary>
Public Class DiagramRoomCollection
    Inherits ObjectCollectionBase(Of DiagramRoom)

    ''' <summary>floor の階に Key が key の住戸を追加します。</summary>
    Public Function Add(floor As DiagramFloor, key As Integer) As DiagramRoom
        ' Rooms are appended in call order. Nothing rejects a duplicate key, and the indexer then
        ' finds only the first room with that key.
        Dim room As New DiagramRoom(floor, key)
        Me._items.Add(room)
        Return room
    End Function

    Friend Sub Clear()
        Me._items.Clear()
    End Sub

    ''' <summary>Key が key の住戸を返します。無ければ Nothing です。</summary>
    Public ReadOnly Default Property Item(key As Integer) As DiagramRoom
        Get
            ' Linear search in list order that returns the first room with a matching Key.
            Return Me._items.FirstOrDefault(Function(r) r.Key = key)
        End Get
    End Property

    Public Function Contains(key As Integer) As Boolean
        Return Me.Item(key) IsNot Nothing
    End Function

    ''' <summary>住戸番号（Text）が text の住戸があるかどうかを返します。</summary>
    Public Function Contains(text As String) As Boolean
        ' Exact, case-sensitive string comparison; rooms that are not valid units are searched
        ' too.
        Return Me._items.Any(Function(r) r.Text = text)
    End Function

    ''' <summary>有効な住戸</summary>
    Public Function ToValidUnits() As DiagramRoom()
        Return Me._items.Where(Function(r) r.IsValidUnit).ToArray()
    End Function

    ''' <summary>有効で評価対象（Enabled）の住戸</summary>
    Public Function ToValidUnitsEx() As DiagramRoom()
        ' Builds a new filtered array on each call, so callers get a snapshot and not a live view.
        Return Me._items.Where(Function(r) r.IsValidUnit AndAlso r.Enabled).ToArray()
    End Function

    Public ReadOnly Property ValidUnitAndEnabledCount As Integer
        Get
            ' Rebuilds the filtered array on every read.
            Return Me.ToValidUnitsEx().Length
        End Get
    End Property

    ''' <summary>住戸番号順（住戸構成図の順）</summary>
    Public Function ToOrderItems() As IEnumerable(Of DiagramRoom)
        Return Me.ToValidUnitsEx()
    End Function

    ''' <summary>タイプ名順、同じタイプ名の中は住戸構成図の順</summary>
    Public Function ToOrderByTypeNameItems() As IEnumerable(Of DiagramRoom)
        ' OrderBy is stable, so ties keep diagram order. Ordinal compares character codes, so "A2"
        ' sorts before "a1".
        Return Me.ToValidUnitsEx().OrderBy(Function(r) r.PlanTypeName, StringComparer.Ordinal)
    End Function
End Class
