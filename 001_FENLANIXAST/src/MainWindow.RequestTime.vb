' Handles the choice of application period on the main form. Each of seven period buttons is
' mapped to a TimingOfApplicationKeys value, and the user must confirm each loss of design data
' the change would cause before the period is applied to the document and the selector collapses.
' ContaintsUnitThermalDisableRank and DifferentUnitThermalGroupArea first run with isClear False
' to decide whether to warn. SetSelectRequestTimeData then runs them again with isClear True to
' remove the unit thermal groups. The previous period in _beforeTime decides which long-term data
' is cleared, and it is reset to None once a real period is stored. The shared MustSelect flags of
' items 5-1 and 5-2 follow the period.
Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

#Region "FormVariables"

#End Region

    ''' <summary>
    ''' ボタンに応じた期間を登録する
    ''' </summary>
    Private Sub ExecSelectRequestTimeButton(ByVal button As Button)

        ' Stays None if the button is not one of the seven period buttons, and None is still
        ' passed on to the checks and to SetSelectRequestTimeData below.
        Dim time As Belsara.DocumentObjects.TimingOfApplicationKeys = Belsara.DocumentObjects.TimingOfApplicationKeys.None

        ' SetRequestTimeSelectUI reads the button's Text and BackColor, so a Nothing button must
        ' leave before anything else runs.
        If button Is Nothing Then
            Exit Sub
        End If

        ' Each branch colours the clicked button first, because SetRequestTimeSelectUI copies that
        ' BackColor onto the selected-period label.
        If button Is _select20220219BeforeButton Then

            _select20220219BeforeButton.BackColor = Color.LightSeaGreen
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.Before220219

        ElseIf button Is Me._select20220220AfterButton Then

            _select20220220AfterButton.BackColor = Color.OliveDrab
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.After220220

        ElseIf button Is Me._select20220401AfterButton Then

            _select20220401AfterButton.BackColor = Color.Firebrick
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.After220401

        ElseIf button Is Me._select20221001AfterButton Then

            _select20221001AfterButton.BackColor = Color.DarkViolet
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.After221001

        ElseIf button Is Me._select20230401AfterButton Then

            _select20230401AfterButton.BackColor = Color.Coral
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.After230401

        ElseIf button Is Me._select20251201AfterButton Then

            _select20251201AfterButton.BackColor = Color.Goldenrod
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.After251201

        ElseIf button Is Me._select20260401AfterButton Then

            _select20260401AfterButton.BackColor = Color.DarkTurquoise
            time = Belsara.DocumentObjects.TimingOfApplicationKeys.After260401
        End If

        ' 長期使用構造等への警告・操作
        If _root.ActiveDocument IsNot Nothing Then
            ' The long-term prompts appear only when the document holds the long-term confirmation
            ' flag, the flag is True, and a previous period is recorded in _beforeTime.
            If _root.ActiveDocument.ApplicationSummary.DataDictionary.ContainsKey(Belsara.DocumentObjects.DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) = True AndAlso _root.ActiveDocument.ApplicationSummary.GetBoolValue(Belsara.DocumentObjects.DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) = True AndAlso _beforeTime <> Belsara.DocumentObjects.TimingOfApplicationKeys.None Then
                ' Moving into Before220219 from any other recorded period gets its own wording.
                ' SetSelectRequestTimeData clears long-term data for Before220219 whenever a
                ' document exists.
                If _beforeTime <> Belsara.DocumentObjects.TimingOfApplicationKeys.Before220219 AndAlso time = Belsara.DocumentObjects.TimingOfApplicationKeys.Before220219 Then
                    ' No is the default button. Declining returns before SetSelectRequestTimeData,
                    ' so the document and selector stay as they were, but the clicked button keeps
                    ' its new BackColor.
                    Dim ret As DialogResult = MessageBox.Show("長期使用構造等の情報がクリアされます。" & vbCrLf & "よろしいですか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                    If ret <> Windows.Forms.DialogResult.Yes Then
                        Return
                    End If
                Else
                    ' Set only when the change crosses After221001. For example, After220401 to
                    ' After230401 warns, but After230401 to After260401 does not.
                    Dim exec As Boolean = False
                    ' Periods are compared by their numeric enum values, so the keys must stay in
                    ' chronological order. A warning is shown only when the change crosses
                    ' After221001 in either direction.
                    If _beforeTime < Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 AndAlso time >= Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 Then
                        '以前は温熱等級あり → 以降は温熱等級なし は警告
                        exec = True
                    ElseIf _beforeTime >= Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 AndAlso time < Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 Then
                        '以前は以降は温熱等級なし →  は温熱等級あり は警告
                        exec = True
                    End If
                    ' This confirmation matches the ClearLongTerm(False) calls in
                    ' SetSelectRequestTimeData, which fire on the same crossing.
                    If exec Then
                        Dim ret As DialogResult = MessageBox.Show("長期使用構造等の設計内容はクリアされますがよろしいでしょうか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                        If ret <> Windows.Forms.DialogResult.Yes Then
                            Return
                        End If
                    End If
                End If
            End If

            '3018 上記8の選択によるクリア処理（参照・操作）
            Dim ranks As Dictionary(Of Belsara.FixedDataObjects.EvaluationItemTypeKeys, List(Of Integer)) = ContaintsUnitThermalDisableRank(time, False)
            ' The prompt depends only on whether any group would go. The rank lists in the result
            ' are not shown to the user.
            If ranks.Any Then
                ' The text follows the same period steps as the rank limits. For example,
                ' After221001 is at or after After220401 but before After230401, so it gets the
                ' second text.
                Dim rankStr = "5-1 等級7、6、5、5-2 等級8、7、6"
                If time >= Belsara.DocumentObjects.TimingOfApplicationKeys.After230401 Then
                    rankStr = "5-1 等級3、2かつ地域8、5-2 等級8、7"
                ElseIf time >= Belsara.DocumentObjects.TimingOfApplicationKeys.After220401 Then
                    rankStr = "5-1 等級7、6、5-2 等級8、7"
                End If
                Dim ret As DialogResult = MessageBox.Show(rankStr & " の設計内容がクリアされます。" & vbCrLf & "よろしいですか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If ret <> Windows.Forms.DialogResult.Yes Then
                    Return
                End If
            End If

            'ジャンル地域の不整合クリア処理
            If DifferentUnitThermalGroupArea(time, False) = True Then
                Dim ret As DialogResult = MessageBox.Show("5-1 地域が整合していない設計内容がクリアされます。" & vbCrLf & "よろしいですか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If ret <> Windows.Forms.DialogResult.Yes Then
                    Return
                End If
            End If

            '3018 下記2，9の条件による警告（参照）
            If _root.ActiveDocument.IsApplicationInputted AndAlso
                time >= Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 AndAlso
               _root.ActiveDocument.ApplicationSummary.DataDictionary.ContainsKey(Belsara.DocumentObjects.DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) = True AndAlso _root.ActiveDocument.ApplicationSummary.GetBoolValue(Belsara.DocumentObjects.DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) = True Then

                ' This is only a reminder with an OK button, and the period change goes on whether
                ' or not entry 128 exists.
                If _root.ActiveDocument.ApplicationBuilding.DataDictionary.ContainsKey(128) = False Then
                    MessageBox.Show("申請書の作成―建築物に関する事項―12.備考の" & vbCrLf &
                                    "「区分所有住宅の該当の有無」を選択してください", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If

        ' Data is applied before the UI collapses, and the button states and menu colours refresh
        ' after that. Each step assumes the confirmations above have already passed.
        SetSelectRequestTimeData(time)
        SetRequestTimeSelectUI(button)
        RefreshButtonState()
        RefreshMenuButtonBackColor()
    End Sub

    ''' <summary>
    ''' 日付選択部分をすべて初期状態に戻す
    ''' </summary>
    Private Sub ResetRequestTimeSelectUI()

        ' Brings back all seven period buttons and hides the selected-period display. This
        ' reverses SetRequestTimeSelectUI, including the panel height (400 here against 150
        ' there).
        Me._select20220219BeforeButton.Visible = True
        Me._select20220220AfterButton.Visible = True
        Me._select20220401AfterButton.Visible = True
        Me._select20221001AfterButton.Visible = True
        Me._select20230401AfterButton.Visible = True
        Me._select20251201AfterButton.Visible = True
        Me._select20260401AfterButton.Visible = True

        Me._changeRequestTimeButton.Visible = False
        Me._selectRequestTimeLabel.Visible = False
        Me._explainApplyLongTermLabel.Visible = True

        Me._requestTimeSelectPanel.Height = 400
    End Sub

    ''' <summary>
    ''' 選択した年月期間ボタンに応じてUIを現状にする
    ''' </summary>
    Private Sub SetRequestTimeSelectUI(ByVal button As Button)

        ' Takes the clicked button's caption and colour, so the colour must be set first, as
        ' ExecSelectRequestTimeButton does.
        Me._selectRequestTimeLabel.Text = button.Text
        Me._selectRequestTimeLabel.Visible = True
        Me._selectRequestTimeLabel.BackColor = button.BackColor

        Me._select20220219BeforeButton.Visible = False
        Me._select20220220AfterButton.Visible = False
        Me._select20220401AfterButton.Visible = False
        Me._select20221001AfterButton.Visible = False
        Me._select20230401AfterButton.Visible = False
        Me._select20251201AfterButton.Visible = False
        Me._select20260401AfterButton.Visible = False

        Me._changeRequestTimeButton.Visible = True
        Me._explainApplyLongTermLabel.Visible = False

        ' Shrinks the panel to fit the single label and the change button that are now visible.
        Me._requestTimeSelectPanel.Height = 150
    End Sub

    ''' <summary>
    ''' 選択した申請時期に応じて温熱項目の状態を初期化する
    ''' </summary>
    ''' <param name="selectTime">申請時期</param>
    Private Sub SetSelectRequestTimeData(ByVal selectTime As Belsara.DocumentObjects.TimingOfApplicationKeys)

        Select Case selectTime

            Case Belsara.DocumentObjects.TimingOfApplicationKeys.Before220219

                ' MustSelect is set on the shared FixedDatas item types, not on the document, so
                ' every later reader of these types sees the flag of the last period applied.
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1).MustSelect = False
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2).MustSelect = False

                ' Only this period calls ClearLongTerm with True, and it does so regardless of
                ' _beforeTime.
                If _root.ActiveDocument IsNot Nothing Then _root.ActiveDocument.ClearLongTerm(True)

            Case Belsara.DocumentObjects.TimingOfApplicationKeys.After220220

                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1).MustSelect = False
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2).MustSelect = False

                ' Coming back from After221001 or later clears the long-term design, matching
                ' the second prompt in ExecSelectRequestTimeButton.
                If _beforeTime >= Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 Then
                    ' Coming back from After221001 or later clears the long-term design, matching
                    ' the second prompt in ExecSelectRequestTimeButton.
                    _root.ActiveDocument.ClearLongTerm(False)
                End If

            Case Belsara.DocumentObjects.TimingOfApplicationKeys.After220401

                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1).MustSelect = False
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2).MustSelect = False

                ' Same rule as for After220220: only a move down from After221001 or later clears.
                If _beforeTime >= Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 Then
                    _root.ActiveDocument.ClearLongTerm(False)
                End If

            Case Belsara.DocumentObjects.TimingOfApplicationKeys.After221001,
                 Belsara.DocumentObjects.TimingOfApplicationKeys.After230401,
                 Belsara.DocumentObjects.TimingOfApplicationKeys.After251201,
                 Belsara.DocumentObjects.TimingOfApplicationKeys.After260401

                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1).MustSelect = True
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2).MustSelect = True

                ' Only a move from a period before After221001 clears long-term data here. It also
                ' marks 5-1 and 5-2 as selected on the document and on every valid unit, because
                ' these periods set MustSelect for both items.
                If _beforeTime <> Belsara.DocumentObjects.TimingOfApplicationKeys.None Then
                    ' The explicit check against None above keeps an unrecorded previous period
                    ' out of this comparison.
                    If _beforeTime < Belsara.DocumentObjects.TimingOfApplicationKeys.After221001 Then
                        _root.ActiveDocument.ClearLongTerm(False)

                        ' The valid units are gathered once and reused for both items.
                        Dim rooms As DiagramRoom() = _root.ActiveDocument.DiagramRoot.Rooms.ToValidUnits
                        For Each evaluationItemType As Belsara.FixedDataObjects.EvaluationItemTypeKeys In {Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1, Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2}
                            If _root.ActiveDocument.EvaluationItemSelectedStates.Contains(evaluationItemType) = True Then
                                _root.ActiveDocument.EvaluationItemSelectedStates(evaluationItemType).Selected = True
                            End If
                            For Each room As DiagramRoom In rooms
                                If room.EvaluationItemSelectedStates.Contains(evaluationItemType) = True Then
                                    room.EvaluationItemSelectedStates(evaluationItemType).Selected = True
                                End If
                            Next
                        Next
                    End If

                End If
            ' With no period, both items are optional and nothing is cleared.
            Case Belsara.DocumentObjects.TimingOfApplicationKeys.None
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1).MustSelect = False
                Belsara.FixedDataObjects.FixedDatas.EvaluationItemTypes.Item(Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2).MustSelect = False
        End Select

        ' Runs the clearing passes that the prompts warned about; with None, or with no document,
        ' nothing is removed.
        If selectTime <> Belsara.DocumentObjects.TimingOfApplicationKeys.None AndAlso _root.ActiveDocument IsNot Nothing Then
            ' Runs the clearing passes that the prompts warned about, now with isClear True.
            ContaintsUnitThermalDisableRank(selectTime, True)
            DifferentUnitThermalGroupArea(selectTime, True)
        End If

        If _root.ActiveDocument IsNot Nothing Then
            ' The period is stored only when a document is open. Without one, only the shared
            ' MustSelect flags change.
            _root.ActiveDocument.Properties.TimingOfApplication = selectTime

            If selectTime <> Belsara.DocumentObjects.TimingOfApplicationKeys.None Then
                ' Once a real period is stored, _beforeTime returns to None. The long-term prompts
                ' and clears keyed on it then stay idle until it holds a period again.
                _beforeTime = Belsara.DocumentObjects.TimingOfApplicationKeys.None
            End If
        End If
    End Sub


    ''' <summary>
    ''' ユニット温熱 等級5-1,5-2を良く確認して削除する
    ''' </summary>
    Private Function ContaintsUnitThermalDisableRank(selectTime As Belsara.DocumentObjects.TimingOfApplicationKeys, Optional ByVal isClear As Boolean = True) As Dictionary(Of Belsara.FixedDataObjects.EvaluationItemTypeKeys, List(Of Integer))
        ' Maps 5-1 or 5-2 to the ranks of the groups that fail the limits of selectTime, and omits
        ' an item that has none. The same rank appears twice when two groups share it.
        Dim resultDic As New Dictionary(Of Belsara.FixedDataObjects.EvaluationItemTypeKeys, List(Of Integer))

        Dim removeGroupRanks As New List(Of Integer)
        Dim removeKeys As List(Of Integer) = New List(Of Integer)
        Dim groupDoc As Belsara.DocumentObjects.GroupDocumentBase
        Dim maxRank As Integer

        ' Walks the enum values from 温熱5_1 up to 51. Only 温熱5_1 and 温熱5_2 are handled, and every
        ' other value is skipped by Continue For.
        For evaluationItemType As Belsara.FixedDataObjects.EvaluationItemTypeKeys = Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1 To 51
            ' The two lists are reused for each item, so they are emptied first.
            removeKeys.Clear()
            removeGroupRanks.Clear()

            Select Case evaluationItemType
                Case Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1
                    groupDoc = _root.ActiveDocument.UnitThermalInsulation
                    ' The rank limit comes from the period. For example, with a limit of 6, a
                    ' group whose entry 1 holds 7 is dropped.
                    maxRank = UnitThermal.GetMaxRank(selectTime)
                Case Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_2
                    groupDoc = _root.ActiveDocument.UnitThermalPrimaryEnergy
                    maxRank = UnitThermalPrimaryEnergy.GetMaxRank(selectTime)
                Case Else
                    Continue For
            End Select

            For Each group As Belsara.DocumentObjects.Group In groupDoc.Groups
                ' Groups without a rank in entry 1, or with a rank that does not parse as an
                ' integer, are never removed.
                If group.DataDictionary.ContainsKey(1) = False Then
                    Continue For
                End If
                Dim rank As Integer
                If Integer.TryParse(group.DataDictionary(1), rank) = False Then
                    Continue For
                End If

                Dim isRemove As Boolean = False
                If rank > maxRank Then
                    isRemove = True
                Else
                    Dim region As Integer
                    ' The extra rule applies only when selectTime is exactly After230401 and the
                    ' item is 5-1. Rank 3 or 2 together with 8 in entry 5 is dropped even within
                    ' the limit.
                    If evaluationItemType = Belsara.FixedDataObjects.EvaluationItemTypeKeys.温熱5_1 AndAlso
                    selectTime = Belsara.DocumentObjects.TimingOfApplicationKeys.After230401 AndAlso
                    (rank = 3 Or rank = 2) AndAlso
                    group.DataDictionary.ContainsKey(5) AndAlso Integer.TryParse(group.DataDictionary(5), region) Then
                        '等級3、2かつ地域8の場合も削除の対象
                        If region = 8 Then
                            isRemove = True
                        End If
                    End If
                End If
                If isRemove = False Then
                    Continue For
                End If

                ' With isClear False nothing is changed, and only the rank and key are recorded.
                If isClear Then
                    ' Each dwelling unit is detached from the group before the group itself is
                    ' removed.
                    For Each room As DiagramRoom In _root.ActiveDocument.DwellingUnits
                        If group.UnitList.Contains(room) Then
                            group.UnitList.Remove(room)
                        End If
                    Next
                End If

                removeGroupRanks.Add(rank)

                removeKeys.Add(group.Key)

            Next

            If removeGroupRanks.Any Then
                ' A copy is stored because removeGroupRanks is cleared and reused for the next
                ' item.
                resultDic.Add(evaluationItemType, New List(Of Integer)(removeGroupRanks))
            End If

            If isClear Then
                ' Removal waits until the loop over Groups has ended, so the collection being
                ' walked does not change inside it.
                For Each removeKey As Integer In removeKeys
                    groupDoc.Groups.Remove(removeKey)
                Next
            End If
        Next

        Return resultDic
    End Function

    ''' <summary>
    ''' ユニット温熱 グループの地域が違う場合の判定 isClear が True の場合は削除する
    ''' </summary>
    Private Function DifferentUnitThermalGroupArea(ByVal selectTime As Belsara.DocumentObjects.TimingOfApplicationKeys, Optional ByVal isClear As Boolean = True) As Boolean
        ' Region consistency is checked only from After251201 on; earlier periods always return
        ' False.
        If selectTime < Belsara.DocumentObjects.TimingOfApplicationKeys.After251201 Then
            Return False
        End If
        ' Region consistency is checked only from After251201 on, and earlier periods always
        ' return False. Keys are collected so that removal happens after the loop over Groups.
        Dim removeKeys As New List(Of Integer)
        ' The value -1 marks that no reference region has been taken yet. The first group sets it,
        ' even when that group has no region in entry 5.
        Dim area As Integer = -1

        Dim isRemoveExists As Boolean = False

        For Each group As Belsara.DocumentObjects.Group In _root.ActiveDocument.UnitThermalInsulation.Groups
            ' A missing region, or one that does not parse as an integer, counts as 0. For
            ' example, groups with regions 6, (none), 6 give 6, 0, 6, so the second group differs.
            Dim value As Integer = 0
            If group.DataDictionary.ContainsKey(5) = True Then
                Integer.TryParse(group.DataDictionary(5), value)
            End If
            ' Every later group is compared with the first group's region, not with its neighbour.
            ' For example, regions 6, 6, 7 remove only the third group.
            If area = -1 Then
                area = value
            ElseIf area <> value Then
                ' In clear mode the mismatching group is detached from every dwelling unit and
                ' queued for removal. In dry-run mode it only sets the flag.
                If isClear Then
                    '地域が違うグループを消す
                    For Each room As DiagramRoom In _root.ActiveDocument.DwellingUnits
                        If group.UnitList.Contains(room) Then
                            group.UnitList.Remove(room)
                        End If
                    Next
                    removeKeys.Add(group.Key)
                Else
                    isRemoveExists = True
                End If
            End If
        Next

        ' In clear mode the result is True only when something was removed. An empty Groups
        ' collection or fully matching regions give False in both modes.
        If isClear AndAlso removeKeys.Any Then
            For Each removeKey As Integer In removeKeys
                _root.ActiveDocument.UnitThermalInsulation.Groups.Remove(removeKey)
            Next
            Return True
        Else
            Return isRemoveExists
        End If

    End Function

End Class
