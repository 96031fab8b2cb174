' Decides whether one assessment item of the active document has all its per-unit input, and
' refreshes the main window's project summary, mode panels and version label from that document.
' Both methods read everything through _root.ActiveDocument. The completeness check works out
' which rooms need input and which rooms the entered data actually names, and succeeds only when
' the two sets have the same size. RefreshProjectInformation writes only to form controls. With no
' document open it shows placeholders, and it recomputes the visibility of the receipt labels on
' every call.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports FENLANIX.AST.WorkPageKeys

Imports Belsara.VirtualExcel
Imports System.Text.RegularExpressions
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects

Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

#Region "フィールド"
    'ルート

#End Region

#Region "メソッド"

#Region "内部"

    ''' <summary>
    ''' 入力すべき項目がすべて入力されたかチェックする
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsInputAssessItemCompleted(ByVal key As AssessItemKeys) As Boolean
        ' hasError is set only by the fire 2-7 group scan, where it later forces a False result.
        ' completed starts False, so the two room-count branches succeed only on an exact match.
        Dim hasError As Boolean = False '誤り有り
        Dim completed As Boolean = False

        ' The renewal item is checked by counting rooms: each room that needs renewal input must
        ' be named in at least one design entry of the renewal document.
        If key = AssessItemKeys.更新対策 Then
            '住戸_更新対策用
            Dim unitRefreshmentMeasures As DocumentUnitRenewal = Me._root.ActiveDocument.UnitRenewal
            '更新対策：すべてに該当者を抽出
            Dim alllist As New List(Of DiagramRoom)
            ' alllist is the set of rooms that need input. ToValidUnitsEx supplies the candidate
            ' units, and only those with 4-4 selected are kept.
            For Each r As DiagramRoom In Me._root.ActiveDocument.DiagramRoot.Rooms.ToValidUnitsEx
                If r.EvaluationItemSelectedStates(EvaluationItemTypeKeys.維持4_4).Selected Then
                    alllist.Add(r)
                End If
            Next

            '動作モードによって処理を分ける
            If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                '変更の場合は、’住戸_更新対策’のみにチェックが入っているもの以外は削除

                'All Clear
                alllist.Clear()

                '変更の住戸を選ぶ
                For Each r As ModifyRoom In Me._root.ActiveDocument.ModifyRooms
                    ' In change mode the required set is replaced by the current rooms whose
                    ' modify record lists the renewal page. Duplicates are skipped so each room is
                    ' counted once.
                    If r.ModifyItems.Contains(WorkPageKeys.住戸_更新対策) Then
                        If alllist.Contains(r.CurrentRoom) = False Then
                            alllist.Add(r.CurrentRoom)
                        End If
                    End If
                Next
                '------------------------------------------------------
            End If

            'リスト接続先のList<DiagramRoom>
            Dim desclist As New List(Of DiagramRoom)
            '入力されたカウンター
            Dim counter As Integer = 0

            ' Each design entry stores its room keys as one comma-separated string, such as
            ' "101,102". The loop runs once per stored entry, and an entry count of zero leaves
            ' counter at 0.
            For i As Integer = 0 To unitRefreshmentMeasures.GetIntValue(DocumentUnitRenewalKeys.設計内容数) - 1
                '住戸名を調べるタイミングでList化しておく
                Dim name As String = unitRefreshmentMeasures.GetValue(unitRefreshmentMeasures.GetDataKey(i, DocumentUnitRenewalKeys.住戸Key, 0))
                Dim rnames() As String = name.Split(","c)
                For j As Integer = 0 To rnames.Count - 1
                    Dim resNum As Integer = 0
                    ' Tokens that do not parse as integers, and numbers that are not room keys,
                    ' are skipped without failing the check.
                    If Integer.TryParse(rnames(j), resNum) Then
                        If Me._root.ActiveDocument.DiagramRoot.Rooms.Contains(resNum) Then
                            Dim dr As DiagramRoom = Me._root.ActiveDocument.DiagramRoot.Rooms(resNum)
                            ' Rooms outside the required set are skipped, so stray entries cannot
                            ' push counter past alllist.Count.
                            If alllist.Contains(dr) = False Then
                                Continue For
                            End If

                            ' A room is counted only if 4-4 is selected on it, even when it
                            ' entered alllist through the change-mode path.
                            If dr.EvaluationItemSelectedStates(EvaluationItemTypeKeys.維持4_4).Selected Then
                                ' desclist removes duplicates, so a room named in two entries adds
                                ' 1 to counter only once.
                                If desclist.Contains(dr) = False Then
                                    desclist.Add(dr)
                                    counter += 1
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' Example: 4-4 selected on rooms 101, 102 and 103 gives alllist.Count 3. Entries
            ' "101,102" and "103" raise counter to 3 and the item is complete. Entries naming only
            ' "101" leave counter at 1, so completed stays False. With no required rooms and no
            ' entries both values are 0, which also counts as complete.
            If alllist.Count = counter Then
                completed = True
            End If
        ElseIf key = AssessItemKeys.長期使用構造等_可変性 Then
            ' The variability item uses the same count comparison, but its required set is the
            ' valid units for which IsLongTerm(False) is True.
            Dim variability As DocumentLongTermVariability = Me._root.ActiveDocument.LongTermVariability
            '可変性：すべてに該当者を抽出
            Dim alllist As New List(Of DiagramRoom)
            For Each r As DiagramRoom In Me._root.ActiveDocument.DiagramRoot.Rooms.ToValidUnitsEx
                '長期の住宸をピックアップ
                If r.IsLongTerm(False) = True Then
                    alllist.Add(r)
                End If
            Next

            'リスト接続先のList<DiagramRoom>
            Dim desclist As New List(Of DiagramRoom)
            '入力されたカウンター
            Dim counter As Integer = 0

            ' Room keys are parsed as in the renewal branch. Each distinct room found that
            ' satisfies IsLongTerm(False) adds one to counter; here rooms are filtered by that
            ' test rather than by membership in alllist.
            For i As Integer = 0 To variability.GetIntValue(DocumentLongTermVariabilityKeys.設計内容数) - 1
                '住戸名を調べるタイミングでList化しておく
                Dim name As String = variability.GetValue(variability.GetDataKey(i, DocumentLongTermVariabilityKeys.住戸Key, 0))
                Dim rnames() As String = name.Split(","c)
                For j As Integer = 0 To rnames.Count - 1
                    Dim resNum As Integer = 0
                    If Integer.TryParse(rnames(j), resNum) Then
                        If Me._root.ActiveDocument.DiagramRoot.Rooms.Contains(resNum) Then
                            Dim dr As DiagramRoom = Me._root.ActiveDocument.DiagramRoot.Rooms(resNum)
                            If desclist.Contains(dr) = False AndAlso dr.IsLongTerm(False) = True Then
                                desclist.Add(dr)
                                counter += 1
                            End If
                        End If
                    End If
                Next
            Next

            '210326 天井点検口・床下点検口の有無によっては入力不要を見分ける　ここから2行
            If _root.ActiveDocument.GetEnableLongTermInputCeilingSheet = 2 Then
                ' When GetEnableLongTermInputCeilingSheet returns 2 the item is complete without
                ' any room count. For any other value the counts must match.
                completed = True
            Else
                '------
                If alllist.Count = counter Then
                    completed = True
                End If
            End If
        Else
            ' Every other item starts as complete. It becomes incomplete only when a listed group
            ' document fails its room check or the fire 2-7 scan sets hasError. An item with no
            ' selected sub-items therefore returns True.
            completed = True

            '評価項目によって2つに分ける
            Dim list As New List(Of GroupDocumentBase)
            '段階評価
            Select Case key
                ' Each selected fire sub-item adds the group documents that hold its input.
                ' Sub-item 2-3 contributes two documents, smoke and shape, and each is checked on
                ' its own.
                Case AssessItemKeys.火災時の安全
                    '火報
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_1) Then
                        list.Add(Me._root.ActiveDocument.UnitFireSensorAlarm)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_2) Then
                        list.Add(Me._root.ActiveDocument.UnitFireSensorAlarmOther)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_3) Then
                        list.Add(Me._root.ActiveDocument.UnitFireSafetySmoke)
                        list.Add(Me._root.ActiveDocument.UnitFireSafetyShape)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_4) Then
                        list.Add(Me._root.ActiveDocument.UnitFireEscape)
                    End If

                    ' The 2-7 scan runs over the groups of the fire rating page before
                    ' UnitFireRank is added, so hasError is already set when the document loop
                    ' below reads it.
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_7) Then
                        '2-7の状態
                        For Each g As Belsara.DocumentObjects.Group In Me._root.ActiveDocument(WorkPageKeys.住戸_火災_耐火等級).Groups
                            ' Each 2-7 group must hold 済 or 該当 for slot 1, and likewise for slot
                            ' 2. One group missing either pair sets hasError, which is never reset.
                            If g.DataDictionary.ContainsKey(GroupEnablesKey.済1) = False AndAlso g.DataDictionary.ContainsKey(GroupEnablesKey.該当1) = False Then
                                hasError = True
                            End If
                            If g.DataDictionary.ContainsKey(GroupEnablesKey.済2) = False AndAlso g.DataDictionary.ContainsKey(GroupEnablesKey.該当2) = False Then
                                hasError = True
                            End If

                            If hasError = True Then
                                Exit For
                            End If
                        Next

                        ' UnitFireRank is still added after a scan error, which keeps the list
                        ' non-empty so the hasError test inside the document loop is reached.
                        list.Add(Me._root.ActiveDocument.UnitFireRank)
                    End If
                Case AssessItemKeys.維持管理
                    ' Maintenance adds its document without testing CheckEvaluationItemSelected.
                    ' If no unit has 4-1 selected, the per-document check finds no required rooms
                    ' and passes.
                    list.Add(Me._root.ActiveDocument.UnitMaintenance)
                Case AssessItemKeys.温熱環境
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.温熱5_1) Then
                        list.Add(Me._root.ActiveDocument.UnitThermalInsulation)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.温熱5_2) Then
                        list.Add(Me._root.ActiveDocument.UnitThermalPrimaryEnergy)
                    End If
                Case AssessItemKeys.空気環境
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.空気6_1) Then
                        list.Add(Me._root.ActiveDocument.UnitAirFormaldehyde)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.空気6_2) Then
                        list.Add(Me._root.ActiveDocument.UnitAirVentilation)
                    End If
                Case AssessItemKeys.光視環境
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.光視7_1) Then
                        list.Add(Me._root.ActiveDocument.UnitLightEnvironment)
                    End If
                Case AssessItemKeys.高齢者_専用
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.高齢9_1) Then
                        list.Add(Me._root.ActiveDocument.UnitOldPersonExclusive)
                    End If
                Case AssessItemKeys.高齢者_共用
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.高齢9_2) Then
                        list.Add(Me._root.ActiveDocument.UnitOldPersonCommon)
                    End If
                Case AssessItemKeys.防犯
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.防犯10_1) Then
                        list.Add(Me._root.ActiveDocument.UnitSecurity)
                    End If
                Case AssessItemKeys.音環境
                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_1) Then
                        list.Add(Me._root.ActiveDocument.UnitSoundHeavyFloor)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_2) Then
                        list.Add(Me._root.ActiveDocument.UnitSoundLightFloor)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_3) Then
                        list.Add(Me._root.ActiveDocument.UnitSoundWall)
                    End If

                    If Me._root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_4) Then
                        list.Add(Me._root.ActiveDocument.UnitSoundOpening)
                    End If
            End Select

            If list.Count > 0 Then
                ' For each document, the rooms that need input are compared with the rooms that
                ' appear in the document's groups. The first document that fails ends the loop.
                For Each doc As GroupDocumentBase In list
                    ' 該当項目をGroupDocumentのKeyから判断する
                    Dim refkey As EvaluationItemTypeKeys = EvaluationItemTypeKeys.None
                    ' DisplayItemKey selects the evaluation item that decides whether a room needs
                    ' input on this page. Both fire 2-3 pages map to 2-3, and both light pages map
                    ' to 7-1.
                    Select Case doc.DisplayItemKey
                        Case WorkPageKeys.住戸_火災_感知警報_自住戸
                            refkey = EvaluationItemTypeKeys.火災2_1
                        Case WorkPageKeys.住戸_火災_感知警報_他住戸
                            refkey = EvaluationItemTypeKeys.火災2_2
                        Case WorkPageKeys.住戸_火災_排煙形式, WorkPageKeys.住戸_火災_平面形状
                            refkey = EvaluationItemTypeKeys.火災2_3
                        Case WorkPageKeys.住戸_火災_脱出対策
                            refkey = EvaluationItemTypeKeys.火災2_4
                        Case WorkPageKeys.住戸_火災_耐火等級
                            refkey = EvaluationItemTypeKeys.火災2_7

                        Case WorkPageKeys.住戸_維持管理
                            refkey = EvaluationItemTypeKeys.維持4_1

                        Case WorkPageKeys.住戸_温熱環境_断熱性能
                            refkey = EvaluationItemTypeKeys.温熱5_1
                        Case WorkPageKeys.住戸_温熱環境_一次エネ
                            refkey = EvaluationItemTypeKeys.温熱5_2

                        Case WorkPageKeys.住戸_空気_ホルムアルデヒド
                            refkey = EvaluationItemTypeKeys.空気6_1
                        Case WorkPageKeys.住戸_空気_換気
                            refkey = EvaluationItemTypeKeys.空気6_2

                        Case WorkPageKeys.住戸_光視環境, WorkPageKeys.住戸_光視_開口部
                            refkey = EvaluationItemTypeKeys.光視7_1

                        Case WorkPageKeys.住戸_高齢者_専用
                            refkey = EvaluationItemTypeKeys.高齢9_1
                        Case WorkPageKeys.住戸_高齢者_共用
                            refkey = EvaluationItemTypeKeys.高齢9_2

                        Case WorkPageKeys.住戸_防犯
                            refkey = EvaluationItemTypeKeys.防犯10_1

                        Case WorkPageKeys.住戸_音_重量床
                            refkey = EvaluationItemTypeKeys.音8_1
                        Case WorkPageKeys.住戸_音_軽量床
                            refkey = EvaluationItemTypeKeys.音8_2
                        Case WorkPageKeys.住戸_音_界壁
                            refkey = EvaluationItemTypeKeys.音8_3
                        Case WorkPageKeys.住戸_音_外壁開口部
                            refkey = EvaluationItemTypeKeys.音8_4

                        Case WorkPageKeys.長期_可変性, WorkPageKeys.長期_維持管理, WorkPageKeys.長期_高齢者, WorkPageKeys.長期_省エネ
                            refkey = EvaluationItemTypeKeys.長期要否
                    End Select


                    '************************************************************************************
                    '----プルダウン選択項目を取得----
                    ' 項目が該当する住戸のリストを得る
                    Dim efflist As New List(Of DiagramRoom)
                    '該当している項目
                    For Each room As DiagramRoom In Me._root.ActiveDocument.DiagramRoot.Rooms.ToValidUnitsEx
                        ' A room needs input on this page when the mapped evaluation item is
                        ' selected for it.
                        If room.EvaluationItemSelectedStates(refkey).Selected Then
                            ' 変更の場合は「すべて」と「今回変更」のどちらであるかで、チェックするか否かを切り替え
                            If Me._root.ActiveDocument.Properties.ProjectFileMode <> ProjectFileModeKeys.新規 Then
                                Dim mroom As ModifyRoom = Me._root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(room)
                                If mroom Is Nothing = True Then
                                    Continue For
                                End If
                                If mroom.ModifyItems.Contains(doc.DisplayItemKey) = False Then
                                    Continue For
                                End If
                            End If
                            efflist.Add(room)
                        End If
                    Next
                    ' A document with no required rooms is treated as complete and only passes on
                    ' to the fire error test.
                    If efflist.Count > 0 Then
                        ' 該当リストとグループ側の住宸の対応をとる
                        Dim inputedlist As New List(Of DiagramRoom)
                        Dim inputedcount As Integer = 0
                        ' inputedcount is the number of distinct required rooms that appear in any
                        ' group's UnitList. Rooms assigned to a group but not required are
                        ' ignored.
                        For Each g As Belsara.DocumentObjects.Group In doc.Groups
                            For Each room As DiagramRoom In g.UnitList
                                If efflist.Contains(room) Then
                                    If inputedlist.Contains(room) = False Then
                                        inputedlist.Add(room)
                                        inputedcount += 1
                                    End If
                                End If
                            Next
                        Next
                        '合致するかお確認
                        If inputedcount <> efflist.Count Or inputedcount = 0 Then
                            ' Example: required rooms 101 and 102, with groups listing 101 and
                            ' 103, give inputedcount 1 against efflist.Count 2, so the item
                            ' becomes incomplete.
                            completed = False
                            Exit For
                        End If
                    End If
                    '************************************************************************************

                    If key = AssessItemKeys.火災時の安全 Then
                        ' The 2-7 result is applied after the first document's room check. A 2-7
                        ' error therefore makes the whole fire item incomplete even when every
                        ' room is assigned to a group.
                        If hasError = True Then
                            completed = False
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        Return completed
    End Function

    ''' <summary>
    ''' プロジェクト情報の更新表示を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshProjectInformation()
        ' All the summary fields below read the active document. With no document open, the Else
        ' branch falls back to placeholder text.
        If Me._root.ActiveDocument IsNot Nothing Then
            ' 物件名称
            If Me._root.ActiveDocument.Properties.SubjectName.Length = 0 Then
                ' An empty subject name shows "-", while an empty receipt number shows a "not
                ' entered" message instead.
                Me._projectNameLabel.Text = "-"
            Else
                Me._projectNameLabel.Text = Me._root.ActiveDocument.Properties.SubjectName
            End If

            ' 受付番号
            If Me._root.ActiveDocument.Properties.ReceiptNumber.Length = 0 Then
                Me._receiptNumberLabel.Text = "入力されていません"

            Else
                Me._receiptNumberLabel.Text = Me._root.ActiveDocument.Properties.ReceiptNumber

            End If

            ' 受付日
            If Me._root.ActiveDocument.RevisionHistories.Count > 0 And Me._receiptNumberLabel.Text.Length > 0 Then

                ' The receipt date is shown only when at least one revision history exists.
                Dim ryear As Integer = Me._root.ActiveDocument.Properties.ReceiptDate.Year '年
                Dim rmonth As Integer = Me._root.ActiveDocument.Properties.ReceiptDate.Month ' 月 
                Dim rday As Integer = Me._root.ActiveDocument.Properties.ReceiptDate.Day '日
                ' A ReceiptDate in year 1 shows "-" unless its month and day both differ from 1.
                ' Any other year shows the short date in the current culture.
                If (ryear <> 1) OrElse (rmonth <> 1 AndAlso rday <> 1) Then
                    Me._receiptDateLabel.Text = Me._root.ActiveDocument.Properties.ReceiptDate.ToShortDateString
                Else
                    Me._receiptDateLabel.Text = "-"
                End If
            Else
                Me._receiptDateLabel.Text = "-"
            End If

            '最終更新日
            If Me._root.ActiveDocument.RevisionHistories.Count > 0 Then
                Dim updateStr As String = "-"
                ' Revision histories are walked from the last index down to index 1, so index 0 is
                ' never read. The first entry found whose type is check-complete,
                ' interim-check-complete or evaluated supplies the date; if none is found, "-"
                ' remains.
                For i As Integer = Me._root.ActiveDocument.RevisionHistories.Count - 1 To 1 Step -1
                    Select Case Me._root.ActiveDocument.RevisionHistories.ItemAt(i).Type
                        Case RevisionHistoryTypeKeys.チェック完了, RevisionHistoryTypeKeys.中間チェック完了, RevisionHistoryTypeKeys.評価済み
                            updateStr = Me._root.ActiveDocument.RevisionHistories.ItemAt(i).DateProperty.ToShortDateString
                            Exit For
                    End Select
                Next
                '処理完了日が記録されていた場合はそれを表示、記録されていない場合は空欄

                Me._lastUpdateDateLabel.Text = updateStr
            Else
                Me._lastUpdateDateLabel.Text = "-"
            End If

            ' The title caption switches on Properties.Evaluated, while the date beneath it comes
            ' from the history scan above.
            If Me._root.ActiveDocument.Properties.Evaluated = True Then
                Me._lastUpdateDateTitleLabel.Text = "評価済み:"
            Else
                Me._lastUpdateDateTitleLabel.Text = "チェック完了日:"
            End If

            '照合ID
            Me._printCompareIDLabel.Text = Me._root.ActiveDocument.Properties.SubmissionCode

            ' 動作モード
            Select Case Me._root.ActiveDocument.Properties.ProjectFileMode
                ' Each mode sets its icon and chooses between the design panels and the
                ' construction panel. The two construction modes also hide the design control
                ' panel.
                Case ProjectFileModeKeys.新規
                    Me._projectModePictureBox.Image = My.Resources.動作モード_新規
                    Me._designModePanel.Visible = True
                    Me._constructionModePanel.Visible = False
                    Me._designModeControlPanel.Visible = True
                Case ProjectFileModeKeys.変更
                    Me._projectModePictureBox.Image = My.Resources.動作モード_変更
                    Me._designModePanel.Visible = True
                    Me._constructionModePanel.Visible = False
                    Me._designModeControlPanel.Visible = True
                Case ProjectFileModeKeys.建設
                    Me._projectModePictureBox.Image = My.Resources.動作モード_建設申請
                    Me._designModePanel.Visible = False
                    Me._constructionModePanel.Visible = True
                    Me._designModeControlPanel.Visible = False
                    ' In construction mode the second construction export button appears only once
                    ' the document is evaluated. In changed-construction mode it stays hidden.
                    Me._exportConstructionDocumentButton2.Visible = Me._root.ActiveDocument.Properties.Evaluated

                Case ProjectFileModeKeys.変更建設
                    Me._projectModePictureBox.Image = My.Resources.動作モード_変更建設申請
                    Me._designModePanel.Visible = False
                    Me._constructionModePanel.Visible = True
                    Me._designModeControlPanel.Visible = False
                    Me._exportConstructionDocumentButton2.Visible = False
                Case Else
                    Me._projectModePictureBox.Image = Nothing
                    Me._designModePanel.Visible = True
                    Me._constructionModePanel.Visible = False
                    Me._designModeControlPanel.Visible = True
            End Select

            '------------------------------evaluateボタンの表示位置決定の関数　ここから不活性に17行は追加

            'プロジェクトモードが建設 or 変更建設
            If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 Or Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                '評価ボタンの親を変更
                Me._evaluatedButton.Parent = Me._functionPanel
                ' Parent is assigned first so that Location is read in the new container's
                ' coordinates. The button keeps the anchor's left edge, and y = anchor.Top -
                ' button.Height - anchor.Margin.Top - button.Margin.Bottom. For example, anchor
                ' top 200, height 30 and margins of 3 give y 164.
                Me._evaluatedButton.Location = New System.Drawing.Point(Me._outputXMLButton.Left, Me._outputXMLButton.Top - Me._evaluatedButton.Height - Me._outputXMLButton.Margin.Top - Me._evaluatedButton.Margin.Bottom)
                ' Before evaluation the modify button is enabled and the construction-modify
                ' button is hidden; after evaluation the reverse holds.
                Me._startModifyButton.Enabled = Not Me._root.ActiveDocument.Properties.Evaluated
                Me._startModifyConstructionButton.Visible = Me._root.ActiveDocument.Properties.Evaluated
                '変更建設ならば
                If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                    ' Changed-construction mode hides the modify button entirely, whatever its
                    ' enabled state.
                    Me._startModifyButton.Visible = False
                Else
                    Me._startModifyButton.Visible = True
                End If
            Else
                ' Design modes place the evaluate button above the revision history button in the
                ' design control panel, and turn off both modify entry points.
                Me._evaluatedButton.Parent = Me._designModeControlPanel
                Me._evaluatedButton.Location = New System.Drawing.Point(Me._revisionHistoryButton.Left, Me._revisionHistoryButton.Top - Me._evaluatedButton.Height - Me._revisionHistoryButton.Margin.Top - Me._evaluatedButton.Margin.Bottom)
                Me._startModifyButton.Enabled = False
                Me._startModifyConstructionButton.Visible = False

            End If
            ' The mode icon is shown again here because the no-document branch hides it.
            Me._projectModePictureBox.Visible = True

            '------------------------------（ここまで）

            '------------------------------庶務情報　ここから10行は追加
            If Me._root.ActiveDocument.Properties.VersionOfLastSaved.Length > 0 AndAlso Me._root.ActiveDocument.Properties.VersionOfLastSaved <> Application.ProductVersion Then
                ' 最後に保存したときのバージョンと現在のバージョンが異なる場合は、
                ' 赤字で表示
                Me._versionToolStripStatusLabel.ForeColor = System.Drawing.Color.Red
            Else
                ' The version label turns red only when a saved version is recorded and differs
                ' from Application.ProductVersion. An empty recorded version keeps the default
                ' colour and shows "不明".
                Me._versionToolStripStatusLabel.ForeColor = System.Drawing.SystemColors.ControlText
            End If
            Me._versionToolStripStatusLabel.Text = "保存したプログラムのバージョン " & If(Me._root.ActiveDocument.Properties.VersionOfLastSaved.Length = 0, "不明", Me._root.ActiveDocument.Properties.VersionOfLastSaved)
            '------------------------------（ここまで）
        Else
            ' Without a document every summary label shows "-", the mode and evaluated icons are
            ' hidden, and the design layout is restored.
            Me._projectNameLabel.Text = "-"
            Me._receiptNumberLabel.Text = "-"
            Me._receiptDateLabel.Text = "-"
            Me._lastUpdateDateLabel.Text = "-"
            Me._printCompareIDLabel.Text = "-"

            Me._projectModePictureBox.Visible = False
            Me._evaluatedPictureBox.Visible = False
            Me._lastUpdateDateTitleLabel.Text = "チェック完了日："

            Me._designModePanel.Visible = True
            Me._constructionModePanel.Visible = False
            Me._designModeControlPanel.Visible = True
            '------------------------------庶務情報　ここから1行は追加
            Me._versionToolStripStatusLabel.Text = ""
        End If

        '-------------------------------(ここからフラグオンオフに11行は追加)
        Dim receiptInformationVisible As Boolean = False
        ' This runs after both branches, so on every refresh the receipt, last-update and
        ' collation labels are visible only for an open document in a mode other than 建設 or 変更建設.
        If Me._root.ActiveDocument IsNot Nothing Then
            If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 Or Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                '不活性化
                receiptInformationVisible = False
            Else
                receiptInformationVisible = True
            End If
        Else
            receiptInformationVisible = False
        End If
        Me._receiptDateTitleLabel.Visible = receiptInformationVisible
        Me._receiptDateLabel.Visible = receiptInformationVisible
        Me._lastUpdateDateTitleLabel.Visible = receiptInformationVisible
        Me._lastUpdateDateLabel.Visible = receiptInformationVisible


        Me._collationIDTitleLabel.Visible = receiptInformationVisible
        Me._printCompareIDLabel.Visible = receiptInformationVisible
        '---------------------------------(ここまで)
    End Sub

#End Region

#End Region


End Class
