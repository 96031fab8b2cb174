' Rebuilds the thermal primary-energy work page from the active document each time it is shown. It
' first reshapes controls to match the document's application timing, such as the label text,
' which grade items are listed and whether the outer-wall specification checkbox shows. It then
' copies saved selections from the active unit document back into the checkboxes and text boxes.
' The grade items are held in the _saveCheckBox5_2_Class6/7/8 fields so they can be removed from
' _rankGroupCheckBox and inserted again on a later refresh. WorkPageClosing reverses the
' description wiring that RefreshPage sets up last and writes the description panel back to the
' unit document.
Imports Belsara
Imports Belsara.DocumentObjects
Imports Belsara.UserControlObjects
Imports Belsara.Utilitys

Partial Public Class UnitThermalPrimaryEnergy
    Inherits UnitWorkPageFormBase

#Region "Visual Studio Component Designer で作成されたコード"

#End Region

    ''' <summary>
    ''' Runs in a fixed order: timing flags, then the grade list, then the saved values, then the
    ''' status refresh. The restore steps read the grade items and flags set by the earlier steps.
    ''' </summary>
    Public Overrides Sub RefreshPage()
        '基準の時系列対応により、表記を変更
        _isOver251201 = _root.ActiveDocument.Properties.TimingOfApplication >= FENLANIXAppliedTimingKeys.平成27年12月1日
        _isOver221001 = _root.ActiveDocument.Properties.TimingOfApplication >= FENLANIXAppliedTimingKeys.平成26年10月1日以降

        ' _isOver251201 is tested first, so when both flags are True the newest label is used.
        If _isOver251201 Then
            _newStandardCheckBox2.Text = "仕様基準（等級4）誘導仕様基準（等級6）"
        ElseIf _isOver221001 Then
            _newStandardCheckBox2.Text = "仕様基準（等級4、等級6のみ）"
        Else
            _newStandardCheckBox2.Text = "仕様基準（等級4のみ）"
        End If

        '地域区分選択ボタンの活性可否
        Dim zone As String = _root.ActiveDocument.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.地名都道府県)
        Dim area As String = _root.ActiveDocument.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.地名市区郡)
        ' The button stays enabled if either location value has text; Nothing and an empty string
        ' count the same. For example, a filled first value with an empty second still enables it.
        If (zone Is Nothing OrElse zone.Length = 0) _
          And (area Is Nothing OrElse area.Length = 0) Then
            _referZoneAreaButton.Enabled = False
        Else
            _referZoneAreaButton.Enabled = True
        End If

        '画面ロードを開始、判断用のフラグ
        _pageInitializing = True

        '適合等級の更新(ベーシックマスタに依存)
        '等級６は平成25年10月から
        If _root.ActiveDocument.Properties.TimingOfApplication >= FENLANIXAppliedTimingKeys.平成25年10月1日以降 Then
            ' A non-Nothing field means grade 6 was taken out on an earlier refresh. Clearing the
            ' field after inserting the item at the top stops a second refresh from inserting it
            ' again.
            If _saveCheckBox5_2_Class6 IsNot Nothing Then
                _rankGroupCheckBox.Items.Insert(0, _saveCheckBox5_2_Class6)
                _rankGroupCheckBox.Refresh()
                _saveCheckBox5_2_Class6.Visible = True
                _saveCheckBox5_2_Class6 = Nothing
            End If

        Else
            '等級を探索して１つ下の代替等級を求める
            With _rankGroupCheckBox
                ' Tracks the lowest tag among the items listed before the grade-6 item. 999 is the
                ' starting value, and an item whose Tag is not an Integer also counts as 999.
                Dim rank = 999
                For Each chk In .Items
                    Dim cRank = 999
                    If TypeOf chk.Tag Is Integer Then
                        cRank = CInt(chk.Tag)
                    End If
                    ' Example: if items tagged 8 and 7 come before grade 6, rank ends at 7, and 7
                    ' > 6, so grade 6 is removed and kept. If an item tagged 4 comes earlier, rank
                    ' is 4 and grade 6 is only hidden.
                    If chk.Text = "等級６" Then '６は存在を消す
                        If rank > cRank Then
                            '存在する等級より低い場合は消す
                            .Items.Remove(chk)
                            _saveCheckBox5_2_Class6 = chk
                            .Refresh()
                        End If
                        ' Grade 6 is hidden whether or not it was removed. The loop stops at the
                        ' first item with that text.
                        chk.Visible = False
                        Exit For
                    Else
                        rank = Math.Min(rank, cRank)
                    End If
                Next
            End With
        End If

        'その他二段階
        Dim isRefresh = False
        ' Grades 7 and 8 always keep their references in their fields. Only their place in the
        ' list and their visibility change with the timing, and the Contains checks make repeated
        ' refreshes insert or remove them at most once.
        If _root.ActiveDocument.Properties.TimingOfApplication >= FENLANIXAppliedTimingKeys.平成27年12月1日 Then
            If _rankGroupCheckBox.Items.Contains(_saveCheckBox5_2_Class7) _
               = False Then
                _rankGroupCheckBox.Items.Insert(0, _saveCheckBox5_2_Class7)
                isRefresh = True
            End If
            _saveCheckBox5_2_Class7.Visible = True

            If _rankGroupCheckBox.Items.Contains(_saveCheckBox5_2_Class8) _
               = False Then
                ' Inserting at index 0 after grade 7 leaves grade 8 above grade 7 at the top of
                ' the list.
                _rankGroupCheckBox.Items.Insert(0, _saveCheckBox5_2_Class8)
                isRefresh = True
            End If
            _saveCheckBox5_2_Class8.Visible = True

        Else
            If _rankGroupCheckBox.Items.Contains(_saveCheckBox5_2_Class7) _
               Then
                _rankGroupCheckBox.Items.Remove(_saveCheckBox5_2_Class7)
                isRefresh = True
            End If
            _saveCheckBox5_2_Class7.Visible = False


            If _rankGroupCheckBox.Items.Contains(_saveCheckBox5_2_Class8) _
               Then
                _rankGroupCheckBox.Items.Remove(_saveCheckBox5_2_Class8)
                isRefresh = True
            End If
            _saveCheckBox5_2_Class8.Visible = False
        End If

        ' One Refresh covers any mix of insertions and removals above and is skipped when the list
        ' did not change.
        If isRefresh Then
            _rankGroupCheckBox.Refresh()
        End If

        '基準5.1が存在するかを確認する
        _specBase5_1Exists = False
        ' The Count check skips the loop when the thermal insulation unit has no groups, so the
        ' flag stays False.
        If _root.ActiveDocument.Properties.TimingOfApplication >= FENLANIXAppliedTimingKeys.平成25年4月1日以降__平成25年基準改正 _
           AndAlso _root.ActiveDocument.UnitThermalInsulation.Groups.Count > 0 Then
            '室面積に入力がある場合のみチェック
            For Each group In _root.ActiveDocument.UnitThermalInsulation.Groups
                'key仕様基準
                If group.DataDictionary.ContainsKey(802) = False Then
                    'データがない
                Else
                    Dim borderTypeStr = group.DataDictionary(802)
                    ' The stored value is compared with the string form of True. The first group
                    ' that matches sets the flag, and groups without key 802 are skipped.
                    If borderTypeStr = CStr(True) Then
                        _specBase5_1Exists = True
                        Exit For
                    End If
                End If
            Next
        End If

        '性能基準による外皮チェックボックスの処理
        _std1OuterWallCheckBox2.Visible = _specBase5_1Exists

        'アクティブグループが有ればデータ復元
        If ActiveGroup IsNot Nothing AndAlso ActiveUnitDocument IsNot Nothing Then
            ' DirectCast throws if the active unit document is of another type, so this page needs
            ' a DocumentUnitThermalPrimaryEnergy.
            Dim primaryDoc As DocumentUnitThermalPrimaryEnergy = DirectCast(ActiveUnitDocument, DocumentUnitThermalPrimaryEnergy)

            '評価対象建築物の省エネ措置のうち一次エネルキー
            Dim savedRank = primaryDoc.GetIntValue(DocumentUnitThermalPrimaryEnergyKeys.等級)
            ' A saved rank of 0 or less checks nothing. If no listed item carries the saved tag,
            ' for example grade 6 removed above for an earlier timing, the lookup gives Nothing
            ' and nothing is checked.
            If savedRank > 0 Then
                Dim checkbox = _rankGroupCheckBox.FindItemByTag(savedRank, True)
                If checkbox IsNot Nothing Then
                    checkbox.Checked = True
                End If
            End If

            '平成27年基準改正までは地域区分

            If _isOver221001 = False Then

                ' The saved area value is read as an integer code and matched against the integer
                ' Tag of each CheckBox in _areaGroupBox. Only the first match is checked; if the
                ' key is missing, no box is changed.
                Dim areaType = ERIASTConstants.ThermalAreaTypeKeys.None
                Dim zoneStr = ""
                If primaryDoc.TryGetValue(DocumentUnitThermalPrimaryEnergyKeys.地域区分, zoneStr) Then
                    areaType = CType(CInt(zoneStr), ERIASTConstants.ThermalAreaTypeKeys)
                    For Each cntl As Control In _areaGroupBox.Controls
                        If TypeOf cntl Is CheckBox AndAlso CInt(cntl.Tag) = areaType Then
                            CType(cntl, CheckBox).Checked = True
                            Exit For
                        End If
                    Next
                End If
            End If


            ' The credential controls are set only when at least one of the two credential flags
            ' is saved. Otherwise they keep whatever state they already had.
            If primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用) _
               OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用_住宅部分) Then
                _credentialCheckBox.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用)
                _credentialPartCheckBox.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用_住宅部分)
                If primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_製造者認証) Then
                    _credentialMethodCheckBox1.Checked = True
                End If
                If primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_型式認定) Then
                    _credentialMethodCheckBox2.Checked = True
                End If
                If primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_特認) Then
                    _credentialMethodCheckBox3.Checked = True
                End If
                _credentialNumberTextBox.Text = primaryDoc.GetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_認定番号)
                _credentialNumberTextBox2.Text = primaryDoc.GetValue(DocumentUnitThermalPrimaryEnergyKeys.認定書等_認定番号2)
            End If

            ' This tests the checkbox's current state, so the standards below are restored only
            ' when the credential option is not in effect.
            If _credentialCheckBox.Checked = False Then
                '基準有り無では無い
                'データからチェックを復元
                If primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準) Then
                    _newStandardCheckBox1.Checked = True
                    _showPrimaryEnergyCheckBox.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_表示)
                    _primaryEnergyTextBox.Text = primaryDoc.GetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_値)
                    _dimensionCheckBox1.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_床面積合計_Web)
                    _dimensionCheckBox2.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_主居室面積_Web)
                    _dimensionCheckBox3.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_その他居室_Web)
                    _std1OuterWallCheckBox1.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_性能基準)
                    If _specBase5_1Exists Then
                        ' The specification outer-wall value is restored only when the checkbox
                        ' was made visible above, that is, when some insulation group has the
                        ' specification flag.
                        _std1OuterWallCheckBox2.Checked = primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_仕様基準)
                    End If
                    _std1RoomAreaCheckBox.Checked = _
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_断熱性能等_Web)
                    ' This single checkbox stands for all the equipment items. It is checked if
                    ' any one of the saved equipment flags is True.
                    _std1HeatMethodCheckBox.Checked = _
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_暖冷房_暖房方式_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_暖冷房_冷房方式_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_換気_換気設備方式_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_換気_熱交換型換気設備_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_給湯熱源機_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_配管_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_水栓_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_浴槽_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_太陽熱給湯装置_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_照明_照明設備_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_発電_太陽光発電の採用_Web) _
                        OrElse primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準1_発電_コージェネレーション_Web)

                ElseIf primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準) AndAlso _
                    savedRank = 4 Then
                    '等級 4 と 6 は文字列が同じ

                    _newStandardCheckBox2.Checked = True
                    ' The later timings restore only the two outer-wall standard checkboxes.
                    ' Before that threshold, the older set with the individual heating, cooling,
                    ' ventilation, hot-water and lighting checkboxes is used instead.
                    If (_isOver221001) Then
                        _std2Standard2CheckBox1.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準)
                        _std2Standard2CheckBox2.Checked =
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準)
                    Else
                        _std2StandardCheckBox1.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準)
                        _std2StandardCheckBox3.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準)

                        _std2HeatingMethodCheckBox1.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_ダクト式セントラル空調機)
                        _std2HeatingMethodCheckBox2.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油)
                        _std2HeatingMethodCheckBox3.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス)
                        _std2HeatingMethodCheckBox4.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_密閉式石油ストーブ)
                        _std2HeatingMethodCheckBox5.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_ルームエアコン)
                        _std2CoolingMethodCheckBox1.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_冷房方式_ダクト式セントラル空調機)
                        _std2CoolingMethodCheckBox2.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_冷房方式_ルームエアコン)
                        _std2VentMethodCheckBox.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_換気_換気設備方式)
                        _std2VentHeatExchangeCheckBox.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_換気_熱交換型換気設備)
                        _std2HotWaterHeaterCheckBox1.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_給湯_給湯熱源機_石油)
                        _std2HotWaterHeaterCheckBox2.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_給湯_給湯熱源機_ガス)
                        _std2LightingCheckBox.Checked =
                            primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_照明_照明設備)
                    End If


                ElseIf primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準) AndAlso _
                    savedRank = 6 AndAlso _
                    _isOver221001 Then

                    ' Rank 6 is restored only when _isOver221001 is True. A saved rank 6 under an
                    ' earlier timing matches no branch and leaves the standard checkboxes
                    ' unchanged.
                    _newStandardCheckBox2.Checked = True
                    _std2Standard2CheckBox1.Checked =
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準)
                    _std2Standard2CheckBox2.Checked =
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準)


                ElseIf primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準) AndAlso _
                    (savedRank = 7 Or savedRank = 8) AndAlso _
                    _isOver251201 Then

                    ' Ranks 7 and 8 are restored only when _isOver251201 is True, the same
                    ' condition under which those grade items are listed.
                    _newStandardCheckBox2.Checked = True
                    _std2Standard2CheckBox1.Checked =
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準)
                    _std2Standard2CheckBox2.Checked =
                        primaryDoc.GetBoolValue(DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準)

                Else
                    'なにもはまらない
                End If
            End If

            'データを表示
            LoadDescription(_descriptionPanel, ActiveUnitDocument)
        End If

        'フラグオフ
        _pageInitializing = False
        '状態更新はこのタイミングで実施
        RefreshStatus()
        ' This runs after the flag is cleared and RefreshStatus has run, so the description panel
        ' is connected only once the restored values are in place.
        ConnectDescription(_descriptionPanel)
    End Sub

    Public Overrides Sub WorkPageClosing()
        ' The base class closing logic runs before the description panel is released and saved.
        MyBase.WorkPageClosing()
        ReleaseDescription(_descriptionPanel)
        ' The panel is released before its contents are written to the active unit document. This
        ' pairs with the ConnectDescription call at the end of RefreshPage.
        SaveDescription(_descriptionPanel, ActiveUnitDocument)
    End Sub

End Class
