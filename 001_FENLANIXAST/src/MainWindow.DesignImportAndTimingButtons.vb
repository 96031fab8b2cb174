' Imports the design content of another project file into the active document, and handles the
' application-timing buttons on the main window. ImportDesignDocument opens the chosen file as a
' second document and accepts it only if its ProjectFileMode is 新規. After the user confirms, it
' copies the building-level pages that are not marked as changed on the first ModifyRoom record.
' It then rebuilds each unit page so that rooms registered as changed keep the active document's
' data, while the other rooms take the imported groups. For the 住戸_更新対策 page,
' BackupModifyRegisteredDesignDocument must run before the page is cleared and re-imported, and
' RemoveModifyRoomKeyFromUnitRenewalDocument runs after the import but before the saved entries
' are appended. The remaining handlers recolor the timing buttons on hover, forward clicks, reset
' the timing selection and open the bundled revision-information PDF.
Imports Belsara.ElTabelle
Imports Belsara.DocumentObjects

'2021/11/8 柱、壁の有無を追加
'2022/01/31 ZEH追加2021　関連
'2022/02/12 ZEH追加2023　関連
'2022/07/20 誤差式登録時の不具合修正
'2023/4/1 個別改正
Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''  設計評価の設計内容を反映する
    ''' </summary>
    ''' <param name="fileName">反映対象の設計評価物件ファイル名</param>
    ''' <remarks></remarks>
    Private Sub ImportDesignDocument(ByVal fileName As String)
        ' addDoc is declared outside the Try so that the mode check and the import further down
        ' can use it; it is added to _root.Documents, opened from fileName, and UnLockDocumentFile
        ' is called after the open.
        Dim addDoc As Document = Nothing
        Try
            addDoc = _root.Documents.Add()
            Call addDoc.Open(fileName)
            Call addDoc.UnLockDocumentFile()
        Catch ex As Exception
            ' Any failure while adding, opening or unlocking the file ends the import here, before
            ' anything in the active document has been touched.
            MessageBox.Show("設計評価の物件ファイル読み込み中にエラーが発生しました。" & vbCrLf & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        ' Only a file whose ProjectFileMode is 新規 is accepted; any other mode is refused with a
        ' message and nothing is imported.
        If (addDoc.Properties.ProjectFileMode <> ProjectFileModeKeys.新規) Then
            MessageBox.Show("設計評価の物件ファイルを指定してください。" & vbCrLf & vbCrLf & "※変更設計、建設、変更建設の物件ファイルはインポートできません。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim msg As String = "設計評価物件ファイルの設計内容をインポートしますか?"
        msg &= vbCrLf & "※この機能では設計内容のみをインポート対象とし住戸構成図はインポートしません。"
        msg &= vbCrLf & "　住戸構成が変更されている場合等には設計評価データが正しくインポートされない可能性があります。"
        msg &= vbCrLf & "　念のため、変更設計の物件ファイルをバックアップしておくことをお勧めします。"
        ' The confirmation defaults to the second button (Cancel), so pressing Enter leaves the
        ' document unchanged; any answer other than OK exits.
        If MessageBox.Show(msg, Application.ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.OK Then
            Exit Sub
        End If
        Try
            ' Building-level pages are decided by the first ModifyRoom only: each page is imported
            ' unless that record lists its WorkPageKeys value, and when First returns Nothing no
            ' building page is imported at all.
            Dim md As ModifyRoom = _root.ActiveDocument.ModifyRooms.First()
            If (md IsNot Nothing) Then
                If (Not (md.ModifyItems.Contains(WorkPageKeys.住棟_構造))) Then
                    ' The three structure pages are imported or skipped together under the single
                    ' 住棟_構造 key.
                    _root.ActiveDocument.BuildingStructureReinforceConcrete.Import(addDoc.BuildingStructureReinforceConcrete)
                    _root.ActiveDocument.BuildingStructureSteel.Import(addDoc.BuildingStructureSteel)
                    _root.ActiveDocument.BuildingStructureWooden.Import(addDoc.BuildingStructureWooden)
                End If
                If (Not (md.ModifyItems.Contains(WorkPageKeys.住棟_火災_耐火等級))) Then
                    _root.ActiveDocument.BuildingFire.Import(addDoc.BuildingFire)
                End If
                If (Not (md.ModifyItems.Contains(WorkPageKeys.住棟_劣化の軽減))) Then
                    _root.ActiveDocument.BuildingDeterioration.Import(addDoc.BuildingDeterioration)
                End If
                If (Not (md.ModifyItems.Contains(WorkPageKeys.住棟_維持管理))) Then
                    _root.ActiveDocument.BuildingMaintenance.Import(addDoc.BuildingMaintenance)
                End If
                If (Not (md.ModifyItems.Contains(WorkPageKeys.住棟_更新対策))) Then
                    _root.ActiveDocument.BuildingRenewal.Import(addDoc.BuildingRenewal)
                End If
            End If
            '各ページで変更されている(評価データが存在する)グループと住戸の組み合わせのみ設計資料に登録する
            For Each ud As GroupDocumentBase In _root.ActiveDocument.UnitDocuments.Values
                ' For each unit page, group collects groups having at least one changed room, unit
                ' collects those changed rooms, and renewalDatas holds backed-up 住戸_更新対策 entries;
                ' all three start empty for every page.
                Dim group As New List(Of Group)
                Dim unit As New List(Of DiagramRoom)
                Dim renewalDatas As New List(Of Dictionary(Of DocumentUnitRenewalKeys, String))
                If (ud.DisplayItemKey = WorkPageKeys.住戸_更新対策) Then
                    ' The backup has to be taken here, while ud still holds the active document's
                    ' entries, because ud.Groups.Clear and ur.Import further down replace them.
                    Call BackupModifyRegisteredDesignDocument(CType(ud, DocumentUnitRenewal), renewalDatas)
                End If
                'ユーザーが選択したグループ,住戸の組み合わせは一旦保持する
                For Each note_gr As Group In ud.Groups
                    ' isFirst makes a group go into group only once, at its first qualifying room,
                    ' even when it has several changed rooms.
                    Dim isFirst As Boolean = True
                    For Each note_unit As DiagramRoom In note_gr.UnitList
                        ' A room with no ModifyRoom record, or whose record does not list this
                        ' page's DisplayItemKey, is left to the imported data. Example: a group
                        ' with rooms 3 and 7 where only room 7 lists the page adds the group once
                        ' and puts room 7 into unit.
                        Dim nmodify As ModifyRoom = _root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(note_unit)
                        If (nmodify IsNot Nothing) Then
                            'ユーザが存在
                            If (Not (nmodify.ModifyItems.Contains(ud.DisplayItemKey))) Then Continue For
                            ' A room already taken from an earlier group is skipped here, and on
                            ' its own it does not make this group count.
                            If (Not (unit.Contains(note_unit))) Then
                                If (isFirst) Then
                                    group.Add(note_gr)
                                    isFirst = False
                                End If
                                unit.Add(note_unit)
                            End If
                        End If
                    Next note_unit
                Next note_gr
                ' Clearing happens only after the user's groups and rooms have been gathered,
                ' since the loops above read ud.Groups.
                ud.Groups.Clear()
                '設計資料へ取り込む(住戸の変更があったグループのみ)
                For Each new_gr As Group In addDoc.UnitDocuments(ud.DisplayItemKey).Groups
                    'グループを取り込み
                    new_gr.Editable = False
                    ' Each group of the same page in the imported file is copied into a new group
                    ' on ud and then stripped of the rooms kept in unit, so those rooms come from
                    ' the active document's saved groups added further down, not from the imported
                    ' design.
                    Dim tmp_gr As Group = ud.Groups.Add()
                    tmp_gr.Import(new_gr)
                    Dim removedUnit As Boolean = False
                    ' One matching room is removed per pass and the scan starts over, so the For
                    ' Each never continues over a list it has just changed; the loop ends after a
                    ' pass that removes nothing. Example: rooms 1, 3, 7 with 3 and 7 in unit take
                    ' three passes and leave room 1.
                    Do
                        removedUnit = False
                        For Each tmp_unit As DiagramRoom In tmp_gr.UnitList
                            If (unit.Contains(tmp_unit)) Then
                                'ユーザが取り込んでいる組み合わせ
                                tmp_gr.UnitList.Remove(tmp_unit)
                                removedUnit = True
                                Exit For
                            End If
                        Next tmp_unit
                        If (Not (removedUnit)) Then Exit Do
                    Loop
                Next new_gr
                '住戸専用部の場合,設計内容のインポート済みデータが上書きされるため削除する
                If (ud.DisplayItemKey = WorkPageKeys.住戸_更新対策) Then
                    Dim ur As DocumentUnitRenewal = CType(ud, DocumentUnitRenewal)
                    ' ur.Import takes the imported page's data, the changed rooms are then cut
                    ' from each imported entry's 住戸Key, and the backed-up entries are appended
                    ' after the imported ones.
                    ur.Import(addDoc.UnitDocuments(ud.DisplayItemKey))
                    Call RemoveModifyRoomKeyFromUnitRenewalDocument(ur, unit)
                    ' count starts at the imported 設計内容数 and is raised before each backed-up
                    ' entry, so the entries land at index count - 1. Example: 4 imported entries
                    ' and 2 backups give indexes 4 and 5 and a final count of 6.
                    Dim count As Integer = ur.GetIntValue(DocumentUnitRenewalKeys.設計内容数)
                    For Each renewalData As Dictionary(Of DocumentUnitRenewalKeys, String) In renewalDatas
                        count += 1
                        For Each renewalKeyValue As KeyValuePair(Of DocumentUnitRenewalKeys, String) In renewalData
                            'DocumentUnitRenewalKeysは開口側(100台)とドア側(300台)で同じEnum値を使うので
                            '200を超える場合には開口側に入れ直す
                            Dim renewalKey As Integer = CInt(renewalKeyValue.Key) Mod 1000 Mod 200
                            Dim datakey As DocumentUnitRenewalKeys = ur.GetDataKey(count - 1, CType(renewalKey, DocumentUnitRenewalKeys), CInt(renewalKeyValue.Key) \ 1000)
                            ' A key already present in DataDictionary keeps its value; the
                            ' backed-up value is added only where none exists.
                            If (Not ud.DataDictionary.ContainsKey(datakey)) Then
                                ud.DataDictionary.Add(datakey, renewalKeyValue.Value)
                            End If
                        Next renewalKeyValue
                    Next renewalData

                    'ここで設計内容数をセットしないとバックアップされたデータが欠ける場合がある
                    Call ur.SetValue(DocumentUnitRenewalKeys.設計内容数, count.ToString())
                End If
                '保持しておいたグループ・住戸をドキュメントに追加する
                For Each addgroup As Group In group
                    'グループを追加.
                    'グループが持つ住戸の組み合わせをドキュメントに反映する.
                    'ドキュメントに登録されているものは一旦置いておく
                    Dim tmp_group As Group = ud.Groups.Add()
                    ' Each saved group is added back as a new group on ud, after the imported
                    ' ones, carrying the rooms that were cut from the imported groups.
                    tmp_group.Import(addgroup)
                    '光視環境で使うオフセット値
                    Select Case ud.DisplayItemKey
                        Case WorkPageKeys.住戸_光視環境
                            ' For these three pages the new group is activated before the page's
                            ' plan-type value is read, and the value is changed to the first room
                            ' whose PlanTypeName differs from it. Example: a value of "A" with
                            ' rooms typed A, A, B becomes "B"; if every room matches, nothing is
                            ' written.
                            tmp_group.Activate()
                            Dim lid As DocumentUnitLightEnvironment = CType(ud, DocumentUnitLightEnvironment)
                            Dim planTypeName As String = lid.GetValue(DocumentUnitLightEnvironmentKeys.Offset)
                            For Each unitLid As DiagramRoom In tmp_group.UnitList
                                If (unitLid.PlanTypeName <> planTypeName) Then
                                    Call lid.SetValue(DocumentUnitLightEnvironmentKeys.Offset, unitLid.PlanTypeName)
                                    Exit For
                                End If
                            Next unitLid
                        Case WorkPageKeys.住戸_音_重量床
                            ' Same step as in the 住戸_光視環境 case, using 設計タイプ名 on the heavy-floor
                            ' page.
                            tmp_group.Activate()
                            Dim dus As DocumentUnitSoundHeavyFloor = CType(ud, DocumentUnitSoundHeavyFloor)
                            Dim planTypeName As String = dus.GetValue(DocumentUnitSoundHeavyFloorKeys.設計タイプ名)
                            For Each unitLid As DiagramRoom In tmp_group.UnitList
                                If (unitLid.PlanTypeName <> planTypeName) Then
                                    Call dus.SetValue(DocumentUnitSoundHeavyFloorKeys.設計タイプ名, unitLid.PlanTypeName)
                                    Exit For
                                End If
                            Next unitLid
                        Case WorkPageKeys.住戸_音_軽量床
                            ' Same step again, using 設計タイプ名 on the light-floor page.
                            tmp_group.Activate()
                            Dim dus As DocumentUnitSoundLightFloor = CType(ud, DocumentUnitSoundLightFloor)
                            Dim planTypeName As String = dus.GetValue(DocumentUnitSoundLightFloorKeys.設計タイプ名)
                            For Each unitLid As DiagramRoom In tmp_group.UnitList
                                If (unitLid.PlanTypeName <> planTypeName) Then
                                    Call dus.SetValue(DocumentUnitSoundLightFloorKeys.設計タイプ名, unitLid.PlanTypeName)
                                    Exit For
                                End If
                            Next unitLid
                    End Select
                Next addgroup
            Next ud

            'ドキュメントの環境条件_耐震等級は上書きする
            _root.ActiveDocument.LastSelfEvaluationTableBuilding.Import(addDoc.LastSelfEvaluationTableBuilding)
            ' LastSelfEvaluationTableBuilding and LastSelfEvaluationTables are imported whatever
            ' the ModifyRoom records list.
            _root.ActiveDocument.LastSelfEvaluationTables.Import(addDoc.LastSelfEvaluationTables)

            '段階評価用
            If (Not (addDoc.SubLastSelfEvaluationTableBuilding Is Nothing)) Then
                _root.ActiveDocument.SubLastSelfEvaluationTableBuilding.Import(addDoc.SubLastSelfEvaluationTableBuilding)
            End If
            If (Not (addDoc.SubLastSelfEvaluationTables Is Nothing)) Then
                _root.ActiveDocument.SubLastSelfEvaluationTables.Import(addDoc.SubLastSelfEvaluationTables)
            End If
            ' Shown only when every step above has completed without an exception.
            MessageBox.Show("設計評価の設計内容取り込み処理が終了しました。" & vbCrLf & "正しく取り込まれているかご確認ください。" & vbCrLf & vbCrLf & "設計内容は「設計内容の確認・変更」からグループ分類図の住戸を選択し確認、4-4更新対策（住戸専用部）は住戸選択ボタンを押下して確認してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' An error during the import shows the same message as a read failure, and steps
            ' already completed before the error are not undone by this handler.
            MessageBox.Show("設計評価の物件ファイル読み込み中にエラーが発生しました。" & vbCrLf & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Copies into renewalDatas each 住戸_更新対策 entry of doc that has at least one level and lists a
    ''' room registered as changed for that page, with one dictionary per entry. 住戸Key is read as a
    ''' comma-separated list of room keys: empty pieces are ignored and every other piece goes
    ''' through CInt. A room lookup returning Nothing, or a room without a ModifyRoom record, does
    ''' not count. The list is filled in place so that ImportDesignDocument can append it later.
    ''' </summary>
    Private Sub BackupModifyRegisteredDesignDocument(ByVal doc As Belsara.DocumentObjects.DocumentUnitRenewal, renewalDatas As List(Of Dictionary(Of DocumentUnitRenewalKeys, String)))
        Dim uds As Integer = doc.GetIntValue(DocumentUnitRenewalKeys.設計内容数)
        For uindex As Integer = 0 To uds - 1
            ' 層数 and 住戸Key are read at level 0; an entry whose 層数 is 0 or less is skipped,
            ' otherwise udlvl sets how many levels of fields are copied.
            Dim udlvl As Integer = doc.GetIntValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.層数, 0))
            If (udlvl > 0) Then
                Dim us As String = doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.住戸Key, 0))
                Dim uarray() As String = us.Split(","c)
                For Each u As String In uarray
                    If (u.Length > 0) Then
                        Dim unitkey As Integer = CInt(u)
                        Dim unitroom As DiagramRoom = Me._root.ActiveDocument.DiagramRoot.Rooms.Item(unitkey)
                        If (unitroom IsNot Nothing) Then
                            Dim modifyRoom As ModifyRoom = Me._root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(unitroom)
                            If (modifyRoom IsNot Nothing AndAlso modifyRoom.ModifyItems.Contains(WorkPageKeys.住戸_更新対策)) Then
                                ' One dictionary is made for the entry's first changed room,
                                ' and it holds the whole entry including the full 住戸Key
                                ' string. An entry listing rooms 3 and 7, both changed, is
                                ' backed up once.
                                Dim dic As New Dictionary(Of DocumentUnitRenewalKeys, String)
                                For ulvl As Integer = 0 To udlvl - 1
                                    ' Header fields such as the type name and row number are
                                    ' taken once, from level 0. Each level's own fields are
                                    ' keyed 1000 apart, as GetDataKey lays out the levels.
                                    If (ulvl = 0) Then
                                        dic.Add(DocumentUnitRenewalKeys.タイプ名, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.タイプ名, ulvl)))
                                        dic.Add(DocumentUnitRenewalKeys.最終グループ番号, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最終グループ番号, ulvl)))
                                        dic.Add(DocumentUnitRenewalKeys.住戸Key, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.住戸Key, ulvl)))
                                        dic.Add(DocumentUnitRenewalKeys.設計内容の要約, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.設計内容の要約, ulvl)))
                                        dic.Add(DocumentUnitRenewalKeys.層数, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.層数, ulvl)))
                                        dic.Add(DocumentUnitRenewalKeys.行番号, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.行番号, ulvl)))
                                    End If
                                    ' The ulvl * 1000 offset keeps the same field of different
                                    ' levels from colliding, since Dictionary.Add throws on a
                                    ' duplicate key.
                                    dic.Add(DocumentUnitRenewalKeys.設計内容数 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.設計内容数, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.躯体天井高_対象住戸床レベル差 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.躯体天井高_対象住戸床レベル差, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.躯体天井高_上階床レベル差 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.躯体天井高_上階床レベル差, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.躯体天井高_上階スラブ符号 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.躯体天井高_上階スラブ符号, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.躯体天井高_上階床厚 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.躯体天井高_上階床厚, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.低減値 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.低減値, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.躯体天井高_低減値 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.躯体天井高_低減値, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.躯体天井高_表示値 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.躯体天井高_表示値, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_対象住戸床レベル差 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_対象住戸床レベル差, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_上階床レベル差 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_上階床レベル差, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_上階スラブ符号 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_上階スラブ符号, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_上階梁成床厚 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_上階梁成床厚, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_内法高さ_設計値 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_内法高さ_設計値, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_内法高さ_低減値 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_内法高さ_低減値, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_内法高さ_表示値 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_内法高さ_表示値, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_部位_梁 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_部位_梁, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_部位_傾斜屋根 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_部位_傾斜屋根, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.最低部室_部位_その他 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.最低部室_部位_その他, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.住戸専用部_壁の有無 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.住戸専用部_壁の有無, ulvl)))
                                    dic.Add(DocumentUnitRenewalKeys.住戸専用部_柱の有無 + ulvl * 1000, doc.GetValue(doc.GetDataKey(uindex, DocumentUnitRenewalKeys.住戸専用部_柱の有無, ulvl)))
                                Next
                                renewalDatas.Add(dic)
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Next uindex
    End Sub
    ''' <summary>
    ''' Rewrites the 住戸Key list of each 住戸_更新対策 entry with at least one level, dropping every room
    ''' whose Key is in modifyRegisterdRooms and keeping the rest in their original order. Example:
    ''' "3,7,9" with room 7 listed becomes "3,9". Empty pieces are dropped, and a non-numeric piece
    ''' makes CInt throw, which reaches the caller's Try.
    ''' </summary>
    Private Sub RemoveModifyRoomKeyFromUnitRenewalDocument(ByVal ud As DocumentUnitRenewal, ByVal modifyRegisterdRooms As List(Of DiagramRoom))
        With ud
            Dim uds As Integer = .GetIntValue(DocumentUnitRenewalKeys.設計内容数)
            For uindex As Integer = 0 To uds - 1
                Dim udlvl As Integer = .GetIntValue(.GetDataKey(uindex, DocumentUnitRenewalKeys.層数, 0))
                If (udlvl > 0) Then
                    Dim us As String = .GetValue(.GetDataKey(uindex, DocumentUnitRenewalKeys.住戸Key, 0))
                    Dim uarray() As String = us.Split(","c)
                    Dim udval As String = ""
                    For Each u As String In uarray
                        If (u.Length > 0) Then
                            Dim unitkey As Integer = CInt(u)
                            Dim isFind As Boolean = False
                            For Each diagroom As DiagramRoom In modifyRegisterdRooms
                                ' Rooms are matched by their Key value against the rooms collected
                                ' in ImportDesignDocument, not by object identity.
                                If (diagroom.Key = unitkey) Then
                                    isFind = True
                                    Exit For
                                End If
                            Next
                            '変更登録された住戸を除去する
                            If (Not (isFind)) Then
                                If (udval = "") Then
                                    udval = u
                                Else
                                    udval = udval & "," & u
                                End If
                            End If
                        End If
                    Next
                    ' The rebuilt list is written back for every entry that has levels, even when
                    ' nothing was removed from it.
                    .SetValue(.GetDataKey(uindex, DocumentUnitRenewalKeys.住戸Key, 0), udval)
                End If
            Next uindex
        End With

    End Sub

    ''' <summary>
    ''' Hovering lightens the timing button under the pointer; each button has its own pair of
    ''' colors, and MouseLeave must restore the matching darker one. A new timing button has to be
    ''' added to the Handles lists of all three handlers and to both color branches.
    ''' </summary>
    Private Sub _selectRequestTimeButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _select20220401AfterButton.MouseEnter, _select20220220AfterButton.MouseEnter, _select20220219BeforeButton.MouseEnter, _select20221001AfterButton.MouseEnter, _select20230401AfterButton.MouseEnter, _select20251201AfterButton.MouseEnter, _select20260401AfterButton.MouseEnter
        ' TryCast gives Nothing for a sender that is not a Button, which matches no branch and
        ' changes nothing.
        Dim senderButton As System.Windows.Forms.Button = TryCast(sender, Button)
        If senderButton Is _select20220219BeforeButton Then
            _select20220219BeforeButton.BackColor = Color.PaleTurquoise
        ElseIf senderButton Is _select20220220AfterButton Then
            _select20220220AfterButton.BackColor = Color.GreenYellow
        ElseIf senderButton Is _select20220401AfterButton Then
            _select20220401AfterButton.BackColor = Color.LightCoral
        ElseIf senderButton Is _select20221001AfterButton Then
            _select20221001AfterButton.BackColor = Color.Violet
        ElseIf senderButton Is _select20230401AfterButton Then
            _select20230401AfterButton.BackColor = Color.PeachPuff
        ElseIf senderButton Is _select20251201AfterButton Then
            _select20251201AfterButton.BackColor = Color.NavajoWhite
        ElseIf senderButton Is _select20260401AfterButton Then
            _select20260401AfterButton.BackColor = Color.LightCyan
        End If


    End Sub

    ''' <summary>
    ''' Restores each timing button's resting color when the pointer leaves; these colors are the
    ''' counterparts of the MouseEnter ones.
    ''' </summary>
    Private Sub _selectRequestTimeButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _select20220401AfterButton.MouseLeave, _select20220220AfterButton.MouseLeave, _select20220219BeforeButton.MouseLeave, _select20221001AfterButton.MouseLeave, _select20230401AfterButton.MouseLeave, _select20251201AfterButton.MouseLeave, _select20260401AfterButton.MouseLeave
        Dim senderButton As System.Windows.Forms.Button = TryCast(sender, Button)
        If senderButton Is _select20220219BeforeButton Then
            _select20220219BeforeButton.BackColor = Color.LightSeaGreen
        ElseIf senderButton Is _select20220220AfterButton Then
            _select20220220AfterButton.BackColor = Color.OliveDrab
        ElseIf senderButton Is _select20220401AfterButton Then
            _select20220401AfterButton.BackColor = Color.Firebrick
        ElseIf senderButton Is _select20221001AfterButton Then
            _select20221001AfterButton.BackColor = Color.DarkViolet
        ElseIf senderButton Is _select20230401AfterButton Then
            _select20230401AfterButton.BackColor = Color.Coral
        ElseIf senderButton Is _select20251201AfterButton Then
            _select20251201AfterButton.BackColor = Color.Goldenrod
        ElseIf senderButton Is _select20260401AfterButton Then
            _select20260401AfterButton.BackColor = Color.DarkTurquoise
        End If
    End Sub

    ''' <summary>
    ''' All timing buttons share one click handler, and the pressed button, or Nothing if the sender
    ''' is not a Button, is passed to ExecSelectRequestTimeButton.
    ''' </summary>
    Private Sub _selectRequestTimeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _select20220401AfterButton.Click, _select20220220AfterButton.Click, _select20220219BeforeButton.Click, _select20221001AfterButton.Click, _select20230401AfterButton.Click, _select20251201AfterButton.Click, _select20260401AfterButton.Click
        Dim senderButton As System.Windows.Forms.Button = TryCast(sender, Button)
        ExecSelectRequestTimeButton(senderButton)
    End Sub

    ''' <summary>
    ''' 適用時期の変更(適用時期を変更する)
    ''' </summary>
    ''' <remarks>変更前の適用時期を保持し、適用時期ボタンの設定を戻す</remarks>
    Private Sub _changeRequestTimeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _changeRequestTimeButton.Click
        ' _beforeTime falls back to None and takes the active document's TimingOfApplication only
        ' when a document is open; it is stored before the selection is reset below.
        _beforeTime = TimingOfApplicationKeys.None
        If _root.ActiveDocument IsNot Nothing Then
            _beforeTime = _root.ActiveDocument.Properties.TimingOfApplication
        End If
        ' 時期選択ボタンの状態をリセット
        SetSelectRequestTimeData(TimingOfApplicationKeys.None)
        ' The UI reset and both refresh calls run after the selection has been cleared to None.
        ResetRequestTimeSelectUI()
        RefreshButtonState()
        RefreshMenuButtonBackColor()
    End Sub

    ''' <summary>
    ''' 適用時期の改正情報説明書類
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _selectDateExplainButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _selectDateExplainButton.Click
        ' The PDF is looked for in the application's startup folder, and Process.Start hands it to
        ' the shell so the associated viewer opens it.
        Dim openFile As String = IO.Path.Combine(Application.StartupPath, "改正情報.pdf")
        Try
            System.Diagnostics.Process.Start(openFile)
        Catch exx As Exception
            ' On failure, the active form's cursor is set back to Default when a form is active,
            ' and then the message naming the full path and the error is shown.
            If Form.ActiveForm IsNot Nothing Then
                Form.ActiveForm.Cursor = Cursors.Default
            End If
            Dim msg As String = "'" & openFile & "' を開くことができませんでした。" & Environment.NewLine & _
                    Environment.NewLine & exx.Message
            MessageBox.Show(msg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
End Class
