' Moves the thermal and primary-energy page between its controls and the document, and keeps the
' page layout in step with the boxes that are checked. RefreshStatus uses the rank, credential and
' standard boxes and the _isOver221001 and _isOver251201 flags to decide which _block panels are
' stacked in _workAreaPanel, and it clears or disables inputs that the current choice no longer
' allows. StorePage then empties the destination group's dictionary and writes keys for the
' checked choices under the same rank and flag conditions, then resets room states in the active
' group. Before registration goes ahead, RegistButtonClickEvent and the group-confirm handler
' check the credential number and whether the area matches the building's prefecture.
Option Explicit On 

Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.UserControlObjects

Partial Public Class UnitThermalPrimaryEnergy
    Inherits UnitWorkPageFormBase

    '---------------------------------------------------------------------------------------------
    ' 変数定義
    '---------------------------------------------------------------------------------------------

    '--2016/8/1 年度で処理の分岐に使う

    '============================================================================================
    ' (機能)ページの内容をドキュメントへ格納する
    '============================================================================================
	Public Overrides Sub StorePage()

        ' When CancelStorePage is set, nothing is stored, and that includes the base class's part.
        If CancelStorePage Then Return
        MyBase.StorePage()

		' Both the active document and its DestGroup are required, because the DestGroup
		' dictionary is cleared and rebuilt below.
		If ActiveUnitDocument Is Nothing OrElse ActiveUnitDocument.DestGroup Is Nothing Then Return
		With CType(ActiveUnitDocument, DocumentUnitThermalPrimaryEnergy)

            ' Clearing first means the group holds only what this pass writes. Every flag below is
            ' written only as "True" when its box is checked, so an unchecked box is stored as an
            ' absent key and never as "False".
            .DestGroup.DataDictionary.Clear()

            ' iTmpRank stays 0 when no rank is checked. A value of 0 fails every rank test below,
            ' so only the 性能基準 branch can store standard details, and the evaluation states are
            ' cleared at the end.
            Dim iTmpRank As Integer = 0
			If _rankGroupCheckBox.CheckedItem Is Nothing = False Then
                ' The rank comes from the Tag of the checked item and is stored as decimal text,
                ' so a Tag of 4 is stored as "4".
                iTmpRank = CType(_rankGroupCheckBox.CheckedItem.Tag, Integer)
                .SetValue(DocumentUnitThermalPrimaryEnergyKeys.等級, iTmpRank.ToString)
            End If

            ' The area is stored only when _isOver221001 is False. This matches RefreshStatus,
            ' which adds _blockAreaPanel only in that case.
            If _isOver221001 = False Then

                Dim tmpAreaKey As ERIASTConstants.ThermalAreaTypeKeys = ERIASTConstants.ThermalAreaTypeKeys.None
                If _areaCheckManager.CheckedItem Is Nothing = False Then
                    tmpAreaKey = CType(_areaCheckManager.CheckedItem.Tag, ERIASTConstants.ThermalAreaTypeKeys)
                    ' The area is stored as the enum's integer text, not as its name.
                    .SetValue(DocumentUnitThermalPrimaryEnergyKeys.地域区分, CInt(tmpAreaKey).ToString)
                End If

            End If

            ' Either credential box allows the method flags and numbers to be stored. If both
            ' boxes are checked, only 認定書等_活用 is written, not the 住宅部分 key.
            If _credentialCheckBox.Checked = True OrElse _credentialPartCheckBox.Checked = True Then

				If _credentialCheckBox.Checked = True Then
					.SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用, "True")
				Else
					.SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用_住宅部分, "True")
				End If
				If _credentialMethodCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_製造者認証, "True")
				If _credentialMethodCheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_型式認定, "True")
				If _credentialMethodCheckBox3.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_特認, "True")
				' Numbers are stored untrimmed and only when they are non-empty, while the
				' primary-energy value below is trimmed.
				If _credentialNumberTextBox.Text.Length > 0 Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_認定番号, _credentialNumberTextBox.Text)
                If _credentialNumberTextBox2.Text.Length > 0 Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_認定番号2, _credentialNumberTextBox2.Text)
            End If

            ' Standards are stored only when the full credential box is unchecked. With only the
            ' partial box checked, both the credential data above and the standards below can be
            ' stored.
            If _credentialCheckBox.Checked = False Then
                '認定書等の活用でない場合

                If _newStandardCheckBox1.Checked = True Then

                    ' The standard boxes are tested in order, so if both are checked only this
                    ' 性能基準 branch is stored.
                    .SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準, "True")

                    If _showPrimaryEnergyCheckBox.Checked = True Then
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_表示, "True")
                        If _primaryEnergyTextBox.Text.Trim.Length > 0 Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_値, _primaryEnergyTextBox.Text.Trim)
                    End If


                    If _dimensionCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_床面積合計_Web, "True")
                    If _dimensionCheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_主居室面積_Web, "True")
                    If _dimensionCheckBox3.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_その他居室_Web, "True")

                    If _std1OuterWallCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_性能基準, "True")
                    ' This key also needs _specBase5_1Exists, so a checked box is ignored while
                    ' that flag is False.
                    If _specBase5_1Exists AndAlso _std1OuterWallCheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_仕様基準, "True")
                    If _std1RoomAreaCheckBox.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_断熱性能等_Web, "True")

                    ' One checkbox sets all twelve 基準1 equipment keys together; this page cannot
                    ' store them one at a time.
                    If _std1HeatMethodCheckBox.Checked = True Then
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_暖冷房_暖房方式_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_暖冷房_冷房方式_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_換気_換気設備方式_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_換気_熱交換型換気設備_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_給湯熱源機_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_配管_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_水栓_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_浴槽_Web, "True")

                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_太陽熱給湯装置_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_照明_照明設備_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_発電_太陽光発電の採用_Web, "True")
                        .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_発電_コージェネレーション_Web, "True")

                    End If

                ElseIf _newStandardCheckBox2.Checked = True AndAlso iTmpRank = 4 Then

                    ' Besides the checked box, this branch needs rank 4. The three 仕様基準 branches
                    ' use the same rank and flag conditions under which RefreshStatus enables
                    ' _newStandardCheckBox2.
                    .SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準, "True")

                    ' When _isOver221001 is True, only the two envelope choices from the
                    ' _std2Standard2 boxes are stored. Otherwise the older box set is stored,
                    ' which also covers heating, cooling, ventilation, hot water and lighting.
                    If _isOver221001 = True Then

                        If _std2Standard2CheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準, "True")
                        If _std2Standard2CheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準, "True")

                    Else
                        ' In the older set, the two envelope keys come from _std2StandardCheckBox1
                        ' and _std2StandardCheckBox3; box 2 is not read here.
                        If _std2StandardCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準, "True")
                        If _std2StandardCheckBox3.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準, "True")

                        If _std2HeatingMethodCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_ダクト式セントラル空調機, "True")
                        If _std2HeatingMethodCheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油, "True")
                        If _std2HeatingMethodCheckBox3.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス, "True")
                        If _std2HeatingMethodCheckBox4.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_密閉式石油ストーブ, "True")
                        If _std2HeatingMethodCheckBox5.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_ルームエアコン, "True")

                        If _std2CoolingMethodCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_冷房方式_ダクト式セントラル空調機, "True")
                        If _std2CoolingMethodCheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_冷房方式_ルームエアコン, "True")

                        If _std2VentMethodCheckBox.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_換気_換気設備方式, "True")
                        If _std2VentHeatExchangeCheckBox.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_換気_熱交換型換気設備, "True")

                        If _std2HotWaterHeaterCheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_給湯_給湯熱源機_石油, "True")
                        If _std2HotWaterHeaterCheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_給湯_給湯熱源機_ガス, "True")

                        If _std2LightingCheckBox.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_照明_照明設備, "True")
                    End If

                ElseIf _newStandardCheckBox2.Checked = True AndAlso iTmpRank = 6 AndAlso _isOver221001 = True Then

                    ' Rank 6 needs _isOver221001 and writes the same two envelope keys as the
                    ' newer rank 4 path.
                    .SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準, "True")
                    If _std2Standard2CheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準, "True")
                    If _std2Standard2CheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準, "True")

                ElseIf _newStandardCheckBox2.Checked = True AndAlso ((iTmpRank = 7) Or (iTmpRank = 8)) AndAlso _isOver251201 = True Then

                    ' Ranks 7 and 8 need _isOver251201 and also write the same keys.
                    .SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準, "True")
                    If _std2Standard2CheckBox1.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準, "True")
                    If _std2Standard2CheckBox2.Checked = True Then .SetValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準, "True")

                End If
            End If

			' The description is saved on every path that passes the guards, including the
			' credential cases.
			SaveDescription(_descriptionPanel, ActiveUnitDocument)

			' Room states are reset only when the group being edited is the active group, and
			' UnitThermalPrimaryEnergyStates is cleared for every room in it.
			If .DestGroup Is .ActiveGroup Then
				For Each rm As DiagramRoom In .DestGroup.UnitList
                    rm.UnitThermalPrimaryEnergyStates = Nothing
                    ' When _isOver251201 is False, evaluation states are always cleared. When it
                    ' is True they are cleared for ranks other than 6, 7 and 8, and for rank 6
                    ' only if _newStandardCheckBox2 is checked. For example, rank 7, or rank 6
                    ' with that box unchecked, keeps them.
                    If _isOver251201 = False Then
                        rm.UnitThermalEvaluationStates = Nothing
                    Else
                        If iTmpRank <> 6 AndAlso iTmpRank <> 7 AndAlso iTmpRank <> 8 Then
                            rm.UnitThermalEvaluationStates = Nothing
                        ElseIf iTmpRank = 6 AndAlso _newStandardCheckBox2.Checked = True Then
                            rm.UnitThermalEvaluationStates = Nothing
                        End If
                    End If
                Next
            End If

		End With

	End Sub
    '============================================================================================
    ' (機能)入力チェックを行う
    ' (戻値)   Exception: 入力エラーが見つかった場合にメッセージを持たせてあげる
    '============================================================================================
    Protected Overrides Sub RegistButtonClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        ' ctlTmp is set only by the credential-number rule below; it stays Nothing whenever input
        ' is acceptable.
        Dim ctlTmp As Control = Nothing

        ' Registration is blocked when the full credential box and at least one method box are
        ' checked but both number boxes are empty. Filling either number is enough, and the
        ' partial box alone never triggers this rule.
        If _credentialCheckBox.Checked = True AndAlso (_credentialMethodCheckBox1.Checked Or _credentialMethodCheckBox2.Checked Or _credentialMethodCheckBox3.Checked) AndAlso _credentialNumberTextBox.Text.Length = 0 AndAlso _credentialNumberTextBox2.Text.Length = 0 Then ctlTmp = _credentialNumberTextBox
        If ctlTmp IsNot Nothing Then
            ' Focus goes to the first number box before the message, and Return skips the base
            ' registration.
            ctlTmp.Focus()
            MessageBox.Show("認定番号を入力してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        MyBase.RegistButtonClickEvent(sender, e)

    End Sub
    '============================================================================================
    ' (機能)グループコンファームダイアログで、ＯＫボタンが押下された際の処理
    ' (引数) e : イベントパラメーター
    '============================================================================================
    Protected Overrides Sub OnGroupConfirmDialog_OKButtonClicked(ByVal e As GroupConfirmDialog_OkButtonClickEventArgs)

        ' The base handler runs first, and the region check below can still set e.Cancel after it.
        MyBase.OnGroupConfirmDialog_OKButtonClicked(e)

        Dim tmpAddr As String = _document.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.地名都道府県)
        Dim dicEsAreas As New SortedList(Of Integer, Integer)

        ' Collects the distinct region keys from column 1 of each sheet row whose column 2 text
        ' equals the address. The SortedList is used as a set with key equal to value, and
        ' ContainsKey stops a duplicate Add, which would throw.
        Dim fd As New FixedDataStorage
        With fd.EnergySavingRegionSheet
            For row As Integer = 0 To .MaxRows - 1
                If .Item(2, row).Text = tmpAddr Then
                    Dim key As Integer = .Item(1, row).Value
                    If dicEsAreas.ContainsKey(key) = False Then dicEsAreas.Add(key, key)
                End If
            Next
        End With
        ' The fixed-data storage is disposed as soon as the scan is done.
        fd.Dispose()
        fd = Nothing

        ' The check applies only while the area panel is in use, the same condition StorePage uses
        ' for the area key.
        If _isOver221001 = False Then

            If _areaCheckManager.CheckedItem IsNot Nothing Then

                Dim intKey As Integer = CType(_areaCheckManager.CheckedItem.Tag, Integer)
                ' The prompt appears only when the checked area's Tag is missing from the
                ' collected keys, because AndAlso short-circuits. The default button is No, so any
                ' answer except Yes cancels. If no sheet row matches the address, the set is empty
                ' and any checked area prompts.
                If dicEsAreas.ContainsKey(intKey) = False AndAlso MessageBox.Show("建築物の所在地(" & tmpAddr & ")からは選択できない地域区分が選択されています。" & ControlChars.CrLf & "このまま登録しますか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    e.Cancel = True
                End If

            End If

        End If


    End Sub
    '============================================================================================
    ' (機能)サマリーを作成する
    ' (戻値)  サマリー文字列
    '============================================================================================
    Protected Overrides Function CreateDefaultSummary() As String

		' With rank 3 and the full credential box checked, the result is "等級3", then
		' _summarySeparator, then "認定書等". With no rank it is just "認定書等", and with neither it is
		' empty. The partial credential box never appears in the summary.
		Dim strSummary As String = ""
        Dim iTmpRank As Integer = 0

        If _rankGroupCheckBox.CheckedItem Is Nothing = False Then iTmpRank = CType(_rankGroupCheckBox.CheckedItem.Tag, Integer)
        If iTmpRank > 0 Then strSummary = "等級" & iTmpRank.ToString

        If _credentialCheckBox.Checked = True Then strSummary &= (If(strSummary.Length > 0, _summarySeparator, "") & "認定書等")

        Return strSummary

    End Function
    '============================================================================================
    ' (機能)「部位仮登録」用のグループを生成するために必要
    ' (戻値)  グループオブジェクト
    '============================================================================================
    Protected Overrides Function GetTemporaryGroup() As Belsara.DocumentObjects.Group
        ' The temporary group comes from a new DocumentUnitThermalInsulation built over _document,
        ' not from the primary-energy document type; the group added to its Groups is returned.
        Dim doc As New DocumentUnitThermalInsulation(_document)
        Return doc.Groups.Add
    End Function
    '============================================================================================
    ' (機能)ページをクリア
    '============================================================================================
    Public Overrides Sub ResetPage()

        MyBase.ResetPage()
        ' After the base reset, the work area scrolls back to the top.
        _workAreaPanel.VerticalScroll.Value = 0

    End Sub
    '============================================================================================
    ' (機能)チェックボックスのチェックが状態が変わったら表示を更新する
    ' (引数) sender:イベントの送信元 e:イベントパラメータ
    '============================================================================================
    Private Sub OnCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Each checkbox change runs a full layout pass through RefreshStatus.
        RefreshStatus()

    End Sub
    ''' <summary>
    ''' Before After220401 gives 5, from After220401 to before After251201 gives 6, and After251201
    ''' or later gives 8. For example, After221001 gives 6.
    ''' </summary>
    Public Function GetMaxRank(ByVal timing As Belsara.DocumentObjects.TimingOfApplicationKeys) As Integer

        ' This relies on the TimingOfApplicationKeys values being ordered, so that a later timing
        ' compares greater.
        If timing < TimingOfApplicationKeys.After220401 Then
            Return 5
        ElseIf timing < TimingOfApplicationKeys.After251201 Then
            Return 6
        Else
            Return 8
        End If

    End Function
    '============================================================================================
    ' (機能)チェック状況により、表示を更新する
    '============================================================================================
    Private Sub RefreshStatus()

        ' Nothing is laid out while PageResetting or _pageInitializing is set.
        If PageResetting Or _pageInitializing Then Return

        ' ctls collects the panels in display order. After PanelOutOfRange2 they are stacked from
        ' the top, and every other _block panel is hidden.
        Dim ctls As New List(Of Control)
        Dim intPosY As Integer
        Dim iTmpRank As Integer = 0

        If _rankGroupCheckBox.CheckedItem Is Nothing = False Then iTmpRank = CType(_rankGroupCheckBox.CheckedItem.Tag, Integer)

        ctls.Add(_blockCredentialPanel)
        ' When neither credential box is checked, the methods and numbers are cleared, so checking
        ' a box again starts from empty values.
        If _credentialCheckBox.Checked = False AndAlso _credentialPartCheckBox.Checked = False Then
            _credentialMethodCheckBox1.Checked = False
            _credentialMethodCheckBox2.Checked = False
            _credentialMethodCheckBox3.Checked = False
            _credentialNumberTextBox.Text = ""
            _credentialNumberTextBox2.Text = ""
        End If

        ctls.Add(_blockRankPanel)
        ' The GoTo ends panel building early. With no rank chosen, only the credential and rank
        ' panels are shown; with no area chosen where the area applies, the area panel is the last
        ' one.
        If _rankGroupCheckBox.CheckedItem Is Nothing Then GoTo PanelOutOfRange2
        If _isOver221001 = False Then
            ctls.Add(_blockAreaPanel)
            If _areaCheckManager.CheckedItem Is Nothing Then GoTo PanelOutOfRange2
        End If
        ' And binds tighter than Or, so this jumps when method 1 is checked, or when method 2 and
        ' the full credential box are both checked, provided the partial box is unchecked in
        ' either case.
        If (_credentialMethodCheckBox1.Checked Or _credentialMethodCheckBox2.Checked And _credentialCheckBox.Checked) AndAlso Not _credentialPartCheckBox.Checked Then GoTo PanelOutOfRange2

        ' The standards panel needs a rank above 1 and the full credential box unchecked, so rank
        ' 0 or 1 skips it.
        If iTmpRank > 1 AndAlso _credentialCheckBox.Checked = False Then

            ctls.Add(_blockStandardPanel)

            If _newStandardCheckBox1.Checked = True Then

                ctls.Add(_blockStd1Panel1)
                ctls.Add(_blockStd1Panel2)

                Dim enableVal As Boolean = False
                ' The primary-energy display is allowed only for rank 5 when the timing is before
                ' After220401, and for rank 6 or above otherwise. When disallowed it is unchecked and
                ' emptied, so StorePage cannot save a leftover value.
                If _root.ActiveDocument.Properties.TimingOfApplication < TimingOfApplicationKeys.After220401 Then
                    ' For example, rank 5 allows the display before After220401 but not from then
                    ' on, when rank 6, 7 or 8 is needed.
                    enableVal = If(iTmpRank = 5, True, False)
                Else
                    enableVal = If(iTmpRank >= 6, True, False)
                End If
                If enableVal = True Then
                    _showPrimaryEnergyCheckBox.Enabled = True
                    ' The value box and label follow the display checkbox, so they are enabled
                    ' only while it is checked.
                    _primaryEnergyTextBox.Enabled = _showPrimaryEnergyCheckBox.Checked
                    _primaryEnergyLabel.Enabled = _showPrimaryEnergyCheckBox.Checked
                Else
                    _showPrimaryEnergyCheckBox.Enabled = False
                    _showPrimaryEnergyCheckBox.Checked = False
                    _primaryEnergyTextBox.Enabled = False
                    _primaryEnergyTextBox.Text = ""
                    _primaryEnergyLabel.Enabled = False
                End If

            ElseIf _newStandardCheckBox2.Checked = True Then

                ' Choosing 仕様基準 clears the primary-energy display, because StorePage stores those
                ' keys only in the 性能基準 branch.
                _showPrimaryEnergyCheckBox.Enabled = False
                _showPrimaryEnergyCheckBox.Checked = False
                _primaryEnergyTextBox.Enabled = False
                _primaryEnergyTextBox.Text = ""

                ' Rank 4 picks the panel according to _isOver221001. Rank 6 with _isOver221001,
                ' and ranks 7 and 8 with _isOver251201, use _blockStd2Panel2.
                If iTmpRank = 4 Then
                    If _isOver221001 = False Then
                        ctls.Add(_blockStd2Panel)
                    Else
                        ctls.Add(_blockStd2Panel2)
                    End If
                ElseIf _isOver221001 = True AndAlso iTmpRank = 6 Then
                    ctls.Add(_blockStd2Panel2)
                ElseIf _isOver251201 = True AndAlso ((iTmpRank = 7) Or (iTmpRank = 8)) Then
                    ctls.Add(_blockStd2Panel2)
                Else
                    ' Any other rank unchecks the box, so a rank that does not allow 仕様基準 cannot
                    ' keep it checked; rank 5 is one example.
                    _newStandardCheckBox2.Checked = False
                End If


            Else

                _showPrimaryEnergyCheckBox.Enabled = False
                _showPrimaryEnergyCheckBox.Checked = False
                _primaryEnergyTextBox.Enabled = False
                _primaryEnergyTextBox.Text = ""
                _primaryEnergyLabel.Enabled = False

            End If


            ' The enabled state uses the same rank and flag conditions as the panel choice above.
            If iTmpRank = 4 OrElse (_isOver221001 = True AndAlso iTmpRank = 6) Then
                _newStandardCheckBox2.Enabled = True
            ElseIf _isOver251201 = True AndAlso ((iTmpRank = 7) Or (iTmpRank = 8)) Then
                _newStandardCheckBox2.Enabled = True
            Else
                _newStandardCheckBox2.Enabled = False
            End If


        End If

PanelOutOfRange2:

	Me.SuspendLayout()

    _workAreaPanel.Refresh()
	intPosY = 0
	For Each ctl As Control In ctls
		' Each collected panel is moved into _workAreaPanel, shown at intPosY and stretched to
		' full width, and intPosY then moves to its Bottom so panels stack with no gap. For
		' example, heights of 120 and 80 give tops of 0 and 120 and a work area height of 210.
		ctl.Parent = _workAreaPanel
		ctl.Visible = True
		ctl.Location = New Point(0, intPosY)
		ctl.Width = _workAreaPanel.Width
		ctl.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
		intPosY = ctl.Bottom
	Next
    _workAreaPanel.Size = New Size(_workAreaPanel.Width, intPosY + 10)

	' Any Panel whose name contains "_block" and was not collected in this pass is hidden; other
	' controls are left as they are.
	For Each ctl As Control In _workAreaPanel.Controls
		If TypeOf ctl Is Panel AndAlso ctl.Name.IndexOf("_block") >= 0 AndAlso ctls.Contains(ctl) = False Then
			ctl.Visible = False
		End If
	Next
	Me.ResumeLayout(True)

	' The tab order is rebuilt after the visibility changes.
	InitializeTabIndex(Me)

    End Sub

    Private Sub _referZoneAreaButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _referZoneAreaButton.Click

        ' The chosen key becomes a control name of "_areaCheckBox" plus its integer value; for
        ' example, a key of 3 gives "_areaCheckBox3". If no CheckBox has that name, nothing
        ' changes, and the dialog is disposed whatever the result.
        Dim dlg As New UnitThermal_EneSaveRegDialog(_root)
        Dim rst As Windows.Forms.DialogResult = dlg.ShowDialog(Me)
        Dim key As EnergySavingRegionType.Keys
        If rst = Windows.Forms.DialogResult.OK Then
            key = dlg.GetKey
            Dim ctlName As String = "_areaCheckBox" & CInt(key).ToString
            Dim ctlTmp As Control = GetControlByName(ctlName)
            If ctlTmp IsNot Nothing AndAlso TypeOf ctlTmp Is CheckBox Then
                CType(ctlTmp, CheckBox).Checked = True
            End If
        End If
        dlg.Dispose()

    End Sub

	''' <summary>
	''' Input controls are gathered from every tab page of _dummyTabControl. Only the listed control
	''' types are taken, names starting with "_description" are skipped, and the Contains test keeps
	''' repeated calls from adding a control twice.
	''' </summary>
	Public Overrides Sub InitializeInputControlsList(ByVal container As System.Windows.Forms.Control)

		Dim ctls As Control()
		For Each tp As TabPage In _dummyTabControl.TabPages
			ctls = GetAllControls(tp)
			For Each ctl As Control In ctls
                If TypeOf ctl Is TextBox Or TypeOf ctl Is ComboBox Or TypeOf ctl Is CheckBox Or TypeOf ctl Is RadioButton Or TypeOf ctl Is NumericUpDown Or TypeOf ctl Is GrapeCity.Win.ElTabelleSheet.Sheet Then
                    If ctl.Name.StartsWith("_description") = False AndAlso InputControls.Contains(ctl) = False Then
                        InputControls.Add(ctl)
                    End If
                End If
            Next
		Next

	End Sub

End Class
