Imports FENLANIX.AST
Imports Belsara.BaseCollections
Imports Belsara.CommandObjects
Imports Belsara.FixedDataObjects

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 変更設計の対象住戸の一覧です。
''' </summary>
Public Class ModifyRoomCollection
    Inherits ObjectCollectionBase(Of ModifyRoom)

    ''' <summary>
    ''' Supplies BackupDiagramRoot for Sort and Root.Commands for GetFirstValidWorkPageCommand.
    ''' </summary>
    Private ReadOnly _document As Document

    Public Sub New(document As Document)
        Me._document = document
    End Sub

    ''' <summary>現在の住戸構成図にある変更住戸の数</summary>
    Public ReadOnly Property Quantity As Integer
        Get
            ' Example: three entries, one with CurrentRoom Nothing, give 2.
            Return Me._items.Where(Function(r) r.CurrentRoom IsNot Nothing).Count()
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty entry with every room reference Nothing; ProjectFile.Read fills it in
    ''' afterwards.
    ''' </summary>
    Public Function Add() As ModifyRoom
        Dim room As New ModifyRoom()
        Me._items.Add(room)
        Return room
    End Function

    Public Sub Clear()
        Me._items.Clear()
    End Sub

    ''' <summary>変更前の住戸構成図の住戸の順に並べます。</summary>
    Public Sub Sort()
        ' Snapshot of the backup rooms, so IndexOf gives each previous room's position.
        Dim order As List(Of DiagramRoom) = Me._document.BackupDiagramRoot.Rooms.ToList()
        ' Entries without PreviousRoom sort last through Integer.MaxValue. A PreviousRoom missing
        ' from the backup list gets -1 and sorts first. OrderBy is stable, so ties keep their
        ' order. Example: previous rooms at positions 2, none and 0 end up in the order 0, 2,
        ' none.
        Dim sorted As List(Of ModifyRoom) = Me._items.OrderBy(Function(r) If(r.PreviousRoom Is Nothing, Integer.MaxValue, order.IndexOf(r.PreviousRoom))).ToList()
        ' Rebuilds the same list in place instead of replacing it.
        Me._items.Clear()
        Me._items.AddRange(sorted)
    End Sub

    ''' <summary>最初の変更住戸を返します。無ければ Nothing です。</summary>
    Public Function First() As ModifyRoom
        ' Returns Nothing on an empty collection rather than throwing.
        Return Me._items.FirstOrDefault()
    End Function

    ''' <summary>
    ''' key の評価項目のページ（building が True のときは住棟のページ、False のときは住戸のページ）を
    ''' 変更する住戸があるかどうかを返します。
    ''' </summary>
    Public Function Contains(key As AssessItemKeys, building As Boolean) As Boolean
        ' A key with no pages for the chosen side gives an empty array, so the result is False.
        Dim pages As WorkPageKeys() = GetWorkPageKeys(key, building)
        ' True when any room lists any of the pages. Example: building False, key 音環境, and a room
        ' whose ModifyItems holds 住戸_音_軽量床.
        Return Me._items.Any(Function(r) r.ModifyItems.Any(Function(k) pages.Contains(k)))
    End Function

    ''' <summary>
    ''' key の評価項目の住戸のページのうち、変更する住戸がある最初のページのコマンドを返します。無ければ Nothing です。
    ''' </summary>
    Public Function GetFirstValidWorkPageCommand(key As AssessItemKeys) As WorkPageCommand
        ' Pages are tried in GetWorkPageKeys order, not room order. Example: for 温熱環境, if rooms
        ' list only 一次エネ, its command is returned even though 断熱性能 comes first.
        For Each page As WorkPageKeys In GetWorkPageKeys(key, False)
            If Me._items.Any(Function(r) r.ModifyItems.Contains(page)) Then
                ' If the command found is not a WorkPageCommand, TryCast gives Nothing and that
                ' Nothing is returned without trying later pages.
                Return TryCast(Me._document.Root.Commands.GetCommandFromWorkPageKey(page), WorkPageCommand)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>CurrentRoom が room の変更住戸を返します。無ければ Nothing です。</summary>
    Public Function TryCurrentRoomItem(room As DiagramRoom) As ModifyRoom
        ' Matches by reference. The Nothing check stops a Nothing argument from matching entries
        ' that have no CurrentRoom.
        Return Me._items.FirstOrDefault(Function(r) r.CurrentRoom IsNot Nothing AndAlso r.CurrentRoom Is room)
    End Function

    ''' <summary>評価項目ごとの住棟または住戸のページです。</summary>
    Private Shared Function GetWorkPageKeys(key As AssessItemKeys, building As Boolean) As WorkPageKeys()
        ' The building list covers five keys. Keys such as 温熱環境 have only unit pages, and 構造の安定
        ' has only a building page.
        If building Then
            Select Case key
                Case AssessItemKeys.構造の安定 : Return {WorkPageKeys.住棟_構造}
                Case AssessItemKeys.火災時の安全 : Return {WorkPageKeys.住棟_火災_耐火等級}
                Case AssessItemKeys.劣化の軽減 : Return {WorkPageKeys.住棟_劣化の軽減}
                Case AssessItemKeys.維持管理 : Return {WorkPageKeys.住棟_維持管理}
                Case AssessItemKeys.更新対策 : Return {WorkPageKeys.住棟_更新対策}
            End Select
        Else
            Select Case key
                ' The order inside each array matters to GetFirstValidWorkPageCommand, which
                ' returns the first page that any room lists.
                Case AssessItemKeys.火災時の安全 : Return {WorkPageKeys.住戸_火災_感知警報_自住戸, WorkPageKeys.住戸_火災_感知警報_他住戸, WorkPageKeys.住戸_火災_排煙形式, WorkPageKeys.住戸_火災_平面形状, WorkPageKeys.住戸_火災_脱出対策, WorkPageKeys.住戸_火災_耐火等級}
                Case AssessItemKeys.維持管理 : Return {WorkPageKeys.住戸_維持管理}
                Case AssessItemKeys.更新対策 : Return {WorkPageKeys.住戸_更新対策}
                Case AssessItemKeys.温熱環境 : Return {WorkPageKeys.住戸_温熱環境_断熱性能, WorkPageKeys.住戸_温熱環境_一次エネ, WorkPageKeys.住戸_温熱環境_評価書の表示入力}
                Case AssessItemKeys.空気環境 : Return {WorkPageKeys.住戸_空気_ホルムアルデヒド, WorkPageKeys.住戸_空気_換気}
                Case AssessItemKeys.光視環境 : Return {WorkPageKeys.住戸_光視環境, WorkPageKeys.住戸_光視_開口部}
                Case AssessItemKeys.高齢者_専用 : Return {WorkPageKeys.住戸_高齢者_専用}
                Case AssessItemKeys.高齢者_共用 : Return {WorkPageKeys.住戸_高齢者_共用}
                Case AssessItemKeys.防犯 : Return {WorkPageKeys.住戸_防犯}
                Case AssessItemKeys.音環境 : Return {WorkPageKeys.住戸_音_重量床, WorkPageKeys.住戸_音_軽量床, WorkPageKeys.住戸_音_界壁, WorkPageKeys.住戸_音_外壁開口部}
                ' This key maps to a 長期 page rather than a 住戸 page.
                Case AssessItemKeys.長期使用構造等_可変性 : Return {WorkPageKeys.長期_可変性}
            End Select
        End If
        ' Fallback for keys with no pages on the chosen side, for example 構造の安定 with building
        ' False.
        Return {}
    End Function
End Class

End Namespace
