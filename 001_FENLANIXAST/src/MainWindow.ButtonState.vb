' Recomputes which buttons, labels, panels and menu items of the main window are visible or
' enabled, and the status-bar text, from the state of the active document. RefreshButtonState
' first derives a few flags: whether a document is open, whether an application timing is chosen,
' whether the application is entered, and whether rooms exist. Each control group is then set from
' those flags and from the evaluation items selected in the document. Documents in 変更 or 建設 modes
' are handed to their own refresh methods, which end the pass early. GetProjectStateText supplies
' the progress caption from the revision history.
Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Visible state decides whether the unit evaluation-item menu entry is touched at all
    ''' during a refresh.
    ''' </summary>
    Private WithEvents toolsMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Safe to call with no active document: every path that reads document properties is guarded
    ''' by activeDocumentExists or an explicit Nothing check.
    ''' </summary>
    Public Sub RefreshButtonState()
        Dim activeDocumentExists As Boolean = Not Me._root.ActiveDocument Is Nothing
        Dim applicationInputted As Boolean = False
        Dim unitInputted As Boolean = False

        ' True only when a document is open and its TimingOfApplication is anything other than
        ' None.
        Dim TimingSelected As Boolean =
            (activeDocumentExists AndAlso (Me._root.ActiveDocument.Properties.TimingOfApplication <>
                    Belsara.DocumentObjects.TimingOfApplicationKeys.None))
        ' Starts as "document open and timing chosen"; the branches below may later force it to
        ' True for documents that never need a timing choice.
        Dim MenuEnabled As Boolean =
            (activeDocumentExists AndAlso TimingSelected)

        Me._informationPanePanel.Refresh()
        If activeDocumentExists = False Then
            ' 物件選択されていない場合
            Me._requestTimeSelectPanel.Visible = False
        Else
            ' Any mode other than 新規 skips the timing step, so the input menu is enabled even when
            ' TimingSelected is False.
            If Me._root.ActiveDocument.Properties.ProjectFileMode <> Belsara.DocumentObjects.ProjectFileModeKeys.新規 Then
                ' 変更の場合は常に時期選択非表示
                Me._requestTimeSelectPanel.Visible = False
                ' Overrides the initial value, so a 変更 or 建設 document with TimingOfApplication =
                ' None still gets an enabled menu.
                MenuEnabled = True
            ElseIf Me._root.ActiveDocument.Properties.Evaluated Then
                ' 新規の場合、評価済みであれば常に時期選択非表示
                Me._requestTimeSelectPanel.Visible = False
                MenuEnabled = True
            Else
                ' Both branches show the panel, so a new, unevaluated document always keeps the
                ' timing selector visible whether or not a timing is already set.
                If TimingSelected = False Then
                    ' 新規の場合、適用時期が未選択であれば時期指定UI表示
                    Me._requestTimeSelectPanel.Visible = True
                Else
                    ' 新規の場合、適用時期が選択済みであれば時期指定UI表示
                    Me._requestTimeSelectPanel.Visible = True
                End If
            End If
        End If

        '　入力メニューは適用期選択済みの場合に有効
        Me._functionPanel.Visible = MenuEnabled

        ' These are hidden on every refresh; nothing later in this method shows them again.
        Me._modifyCountLabel.Visible = False     ' 入力回数を非表示
        Me._menuEvaluationItemSelectButton.Visible = False '評価項目選択を非表示化
        Me._menuEvaluationItemSelectLabel.Visible = False

        ' Disabled first, then possibly re-enabled below, so the item stays disabled when no
        ' document is open.
        If Me.toolsMenuItem.Visible Then
            Me._unitEvaluateItemSelectToolStripMenuItem.Enabled = False
        End If

        If activeDocumentExists Then
            ' The flags are cascaded so that unitInputted can be True only if applicationInputted
            ' is True; the status text and menu enabling below rely on that ordering.
            applicationInputted = Me._root.ActiveDocument.IsApplicationInputted
            ' Units count as entered as soon as the diagram has at least one room.
            unitInputted = (Me._root.ActiveDocument.DiagramRoot.Rooms.Count > 0)

            ' 申請書未入力の場合、図面未入力扱いとしておく
            If applicationInputted = False Then
                unitInputted = False
            End If

            ' 適用時期未選択、かつ新規評価していない場合、図面が入っていても　申請書未入力と同様とする
            If TimingSelected = False AndAlso MenuEnabled = False Then
                applicationInputted = False
                unitInputted = False
            End If

            If toolsMenuItem.Visible Then
                ' The diagram-editing page takes priority: while it is active the item stays
                ' disabled whatever the mode.
                If Not Me._root.ActiveWorkPage Is Nothing AndAlso
                        Me._root.ActiveWorkPage.Key = WorkPageKeys.住戸構成図 Then
                    ' 住戸構成図の表示中は無効
                    Me._unitEvaluateItemSelectToolStripMenuItem.Enabled = False
                ElseIf Me._root.ActiveDocument.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.新規 Then
                    ' 新規申請書の場合は、住戸が1つでもあれば有効
                    Me._unitEvaluateItemSelectToolStripMenuItem.Enabled = unitInputted
                End If
            End If

            Me._importDesignDocumentButton.Visible = False
            ' The mode-specific methods take over the rest of the refresh. The Exit Sub also skips
            ' the menu, building and unit groups, the status text and the timing-button handling
            ' below.
            If Me._root.ActiveDocument.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.変更 Then
                ' 変更モードの場合の処理
                Me.RefreshModifyModeButtonState()
                Exit Sub
            ElseIf Me._root.ActiveDocument.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.建設 Or
                   Me._root.ActiveDocument.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.変更建設 Then
                ' 建設モードの場合の処理
                Me.RefreshConstructionModeButtonState()
                Exit Sub
            End If
            ' Reached only for modes other than 変更, 建設 and 変更建設. Each unit button's Tag is set to
            ' the matching command object on every refresh.
            Me._menuApplicationButton.Tag = Me._root.Commands.Application_Summary
            Me._menuUnitFireButton.Tag = Me._root.Commands.Unit_FireAlarm
            Me._menuUnitMaintenanceButton.Tag = Me._root.Commands.Unit_Maintenance
            Me._menuUnitRenewalButton.Tag = Me._root.Commands.Unit_Renewal
            Me._menuUnitThermalButton.Tag = Me._root.Commands.Unit_ThermalEnergySavingRank
            Me._menuUnitAirButton.Tag = Me._root.Commands.Unit_AirFormaldehyde
            Me._menuUnitLightButton.Tag = Me._root.Commands.Unit_LightEnvironment
            Me._menuUnitOldPersonExclusiveButton.Tag = Me._root.Commands.Unit_OldPersonExclusive
            Me._menuUnitOldPersonCommonButton.Tag = Me._root.Commands.Unit_OldPersonCommon
            Me._menuUnitSecurityButton.Tag = Me._root.Commands.Unit_Security
            Me._menuUnitSoundButton.Tag = Me._root.Commands.Unit_SoundHeavyFloor
        Else
            Me._importDesignDocumentButton.Visible = False
        End If

        ' 入力メニュー編集
        Me._menuApplicationButton.Enabled = MenuEnabled
        ' The application entry follows MenuEnabled. The diagram and confirm-result entries below
        ' follow applicationInputted, so they need an entered application as well.
        Me._menuApplicationLabel.Enabled = MenuEnabled

        ' 図面入力
        Me._menuDiagramButton.Enabled = applicationInputted
        Me._menuDiagramLabel.Enabled = applicationInputted

        ' 確認結果入力
        Me._menuConfirmResultButton.Enabled = applicationInputted
        Me._menuConfirmResultLabel.Enabled = applicationInputted

        ' 建物単位の火災メニューは、火災2_5、火災2_6が選択されている場合のみ有効
        For Each objCtrl As Control In Me._buildingGroup.Controls
            If TypeOf objCtrl Is Button Then
                ' Controls are matched by Name, so the designer names of these buttons must stay
                ' unique within the group.
                If DirectCast(objCtrl, Button).Name = Me._menuBuildingFireButton.Name Then
                    Dim objButton As Button = DirectCast(objCtrl, Button)
                    Dim objLabel As Label = Me._menuBuildingFireLabel
                    Dim blnEnabled As Boolean

                    '　火災2_5項目の処理追加
                    blnEnabled = (unitInputted AndAlso (
                                    Me._root.ActiveDocument.EvaluationItemSelectedStates(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_5).Selected OrElse
                                    Me._root.ActiveDocument.EvaluationItemSelectedStates(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_6).Selected
                                ))

                    objButton.Enabled = blnEnabled
                    objLabel.Enabled = blnEnabled
                Else
                    DirectCast(objCtrl, Button).Enabled = unitInputted
                End If
            ElseIf TypeOf objCtrl Is Label Then
                ' The fire label is skipped here because it was already set together with its
                ' button above.
                If DirectCast(objCtrl, Label).Name <> Me._menuBuildingFireLabel.Name Then
                    DirectCast(objCtrl, Label).Enabled = unitInputted
                End If
            End If
        Next

        Dim objUnitCtrl As Control           '　処理用のコントロールオブジェクト
        Dim objUnitButton As Button    '　処理用のボタンコントロール
        Dim objUnitLabel As Label    '　処理用のラベルコントロール
        Dim blnUnitEnabled As Boolean       '　有効性判定用

        ' Each unit button is mapped to its label and its own enabling rule. Labels in this group
        ' are changed only through that mapping, never directly.
        For Each objUnitCtrl In Me._unitGroup.Controls
            If TypeOf objUnitCtrl Is Button Then
                objUnitButton = CType(objUnitCtrl, Button)
                objUnitLabel = Nothing
                ' The default is False, so a button whose name matches none of the cases is
                ' disabled and has no label updated.
                blnUnitEnabled = False

                Select Case objUnitButton.Name
                    Case Me._menuUnitFireButton.Name
                        objUnitLabel = Me._menuUnitFireLabel
                        Dim lstItemSelectedList As New List(Of Belsara.FixedDataObjects.EvaluationItemTypeKeys)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_1)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_2)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_3)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_4)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.火災2_7)
                        ' The five fire items are passed as one list to
                        ' CheckEvaluationItemSelected, and the result is combined with
                        ' unitInputted.
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(lstItemSelectedList))
                    Case Me._menuUnitMaintenanceButton.Name
                        objUnitLabel = Me._menuUnitMaintenanceLabel
                        ' Maintenance and thermal depend only on entered units, not on any
                        ' evaluation-item selection.
                        blnUnitEnabled = unitInputted
                    Case Me._menuUnitRenewalButton.Name
                        objUnitLabel = Me._menuUnitRenewalLabel
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(Belsara.FixedDataObjects.EvaluationItemTypeKeys.維持4_4))
                    Case Me._menuUnitThermalButton.Name
                        objUnitLabel = Me._menuUnitThermalLabel
                        blnUnitEnabled = unitInputted
                    Case Me._menuUnitAirButton.Name
                        objUnitLabel = Me._menuUnitAirLabel
                        Dim lstItemSelectedList As New List(Of Belsara.FixedDataObjects.EvaluationItemTypeKeys)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.空気6_1)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.空気6_2)
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(lstItemSelectedList))
                    Case Me._menuUnitLightButton.Name
                        objUnitLabel = Me._menuUnitLightLabel
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(Belsara.FixedDataObjects.EvaluationItemTypeKeys.光視7_1))
                    Case Me._menuUnitOldPersonExclusiveButton.Name
                        objUnitLabel = Me._menuUnitOldPersonExclusiveLabel
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(Belsara.FixedDataObjects.EvaluationItemTypeKeys.高齢9_1))
                    Case Me._menuUnitOldPersonCommonButton.Name
                        objUnitLabel = Me._menuUnitOldPersonCommonLabel
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(Belsara.FixedDataObjects.EvaluationItemTypeKeys.高齢9_2))
                    Case Me._menuUnitSecurityButton.Name
                        objUnitLabel = Me._menuUnitSecurityLabel
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(Belsara.FixedDataObjects.EvaluationItemTypeKeys.防犯10_1))
                    Case Me._menuUnitSoundButton.Name
                        objUnitLabel = Me._menuUnitSoundLabel
                        Dim lstItemSelectedList As New List(Of Belsara.FixedDataObjects.EvaluationItemTypeKeys)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.音8_1)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.音8_2)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.音8_3)
                        lstItemSelectedList.Add(Belsara.FixedDataObjects.EvaluationItemTypeKeys.音8_4)
                        blnUnitEnabled = (unitInputted AndAlso Me._root.ActiveDocument.CheckEvaluationItemSelected(lstItemSelectedList))
                End Select

                ' The label check matters because unmatched buttons leave objUnitLabel as Nothing.
                If objUnitButton IsNot Nothing Then
                    objUnitButton.Enabled = blnUnitEnabled
                End If
                If objUnitLabel IsNot Nothing Then
                    objUnitLabel.Enabled = blnUnitEnabled
                End If
            End If
        Next

        '　地盤の液状化に関する情報提供　メニューの有効化設定
        '　欄外の項目選択状況に連動して有効化状態を変更
        If Not Me._root.ActiveDocument Is Nothing AndAlso
            Not Me._root.ActiveDocument.ApplicationSummary Is Nothing AndAlso
            unitInputted Then
            ' Enabled only when units exist and the application summary flags liquefaction
            ' information as provided; a missing summary disables it.
            Me._menuLiquefactionButton.Enabled = Me._root.ActiveDocument.ApplicationSummary.GetBoolValue(
                                                                                            Belsara.DocumentObjects.DocumentApplicationSummaryKeys.地盤の液状化に関する情報提供)
        Else
            Me._menuLiquefactionButton.Enabled = False
        End If
        ' The label always mirrors the button, whichever branch ran.
        Me._menuLiquefactionLabel.Enabled = Me._menuLiquefactionButton.Enabled

        ' 申請書セクションの制御
        For Each objCtrl As Control In Me._projectInformationGroupBox.Controls
            If TypeOf objCtrl Is Button Then
                DirectCast(objCtrl, Button).Enabled = MenuEnabled
            ElseIf TypeOf objCtrl Is Label Then
                DirectCast(objCtrl, Label).Enabled = MenuEnabled
            End If
        Next

        ' 長期使用等構造であることの確認書の有効無効を設定
        Dim longtermEnabled As Boolean = False

        '　適用時期が２０２２年４月以降でのみ処理
        If Not Me._root.ActiveDocument Is Nothing AndAlso
                Me._root.ActiveDocument.Properties.TimingOfApplication >= Belsara.DocumentObjects.TimingOfApplicationKeys.After220401 Then
            '　住戸数が１以上の場合
            If unitInputted AndAlso Not Me._root.ActiveDocument.ApplicationSummary Is Nothing Then
                longtermEnabled = Me._root.ActiveDocument.ApplicationSummary.GetBoolValue(
                            Belsara.DocumentObjects.DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否)
            End If
        End If
        Me._menuLongTermButton.Enabled = longtermEnabled
        Me._menuLongTermLabel.Enabled = longtermEnabled

        '　チェック関連の有効無効化
        If activeDocumentExists Then
            Me._isueReceptNumberButton.Enabled = True
            ' Both history-related buttons need at least one revision-history entry.
            Me._revisionHistoryButton.Enabled = (Me._root.ActiveDocument.RevisionHistories.Count > 0)
            Me._evaluatedButton.Enabled = (Me._root.ActiveDocument.RevisionHistories.Count > 0)

            If Me._root.ActiveDocument.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.新規 Then
                '　新規作成モードのデータの場合
                If Me._root.ActiveDocument.Properties.Evaluated Then
                    '　評価済みの場合
                    Me._evaluatedPictureBox.Visible = Me._root.ActiveDocument.Properties.Evaluated
                    ' When evaluated, the picture shows the evaluated image and the caption is
                    ' cleared but stays enabled.
                    Me._evaluatedPictureBox.BackgroundImage = My.Resources.評価済み
                    Me._projectStateLabel.Text = ""
                    Me._projectStateLabel.Enabled = True        '　評価済でも表示を有効にする。
                Else
                    '　評価済でない場合
                    Me._evaluatedPictureBox.Visible = True
                    Me._evaluatedPictureBox.BackgroundImage = My.Resources.汎用フレーム
                    Me._projectStateLabel.Text = Me.GetProjectStateText()
                    ' Before evaluation, the frame and caption are active only after a receipt
                    ' number has been entered. ReceiptNumber must therefore not be Nothing.
                    Me._evaluatedPictureBox.Enabled = (Me._root.ActiveDocument.Properties.ReceiptNumber.Length > 0)
                    Me._projectStateLabel.Enabled = Me._evaluatedPictureBox.Enabled
                End If
                Me._evaluatedToolStripLabel.Visible = Me._root.ActiveDocument.Properties.Evaluated
                ' A receipt number can be issued only until the document is evaluated.
                Me._isueReceptNumberButton.Enabled = Not Me._root.ActiveDocument.Properties.Evaluated
                If Me._root.ActiveDocument.Properties.Evaluated Then
                    Me._checkCompletedButton.Enabled = False
                    Me._betweenCheckButton.Enabled = False
                Else
                    ' The check buttons need a receipt number and are locked once the document is
                    ' evaluated.
                    Me._checkCompletedButton.Enabled = (Me._root.ActiveDocument.Properties.ReceiptNumber.Length > 0)
                    Me._betweenCheckButton.Enabled = Me._checkCompletedButton.Enabled
                End If

                Me._modifyDisplayItemLabel.Visible = False
                Me._modifyDisplayItemButton.Visible = False
            Else
                '　変更モードのデータの場合のみ詳細操作可能
                Me._evaluatedToolStripLabel.Visible = False
                ' For non-new modes the receipt-number button is always disabled and both check
                ' buttons are always enabled, whatever the receipt or evaluation state.
                Me._isueReceptNumberButton.Enabled = False
                Me._checkCompletedButton.Enabled = True
                Me._betweenCheckButton.Enabled = True

                Me._modifyDisplayItemLabel.Visible = True
                Me._modifyDisplayItemButton.Visible = True

            End If
            ' Design modification and construction-document export are offered only for evaluated
            ' documents. The construction-start controls are hidden in every mode that reaches
            ' this point.
            Me._modifyDesignButton.Visible = Me._root.ActiveDocument.Properties.Evaluated
            Me._exportConstructionDocumentButton.Visible = Me._root.ActiveDocument.Properties.Evaluated
            Me._startConstructionButton.Visible = False
            Me._constructionModePanel.Visible = False
        Else
            '　物件データが存在しない場合
            Me._isueReceptNumberButton.Enabled = False
            Me._checkCompletedButton.Enabled = False
            Me._betweenCheckButton.Enabled = False
            Me._revisionHistoryButton.Enabled = False
            Me._evaluatedButton.Enabled = False
            Me._evaluatedToolStripLabel.Visible = False
            Me._modifyDisplayItemLabel.Visible = False
            Me._modifyDisplayItemButton.Visible = False
            Me._modifyDesignButton.Visible = False
            Me._exportConstructionDocumentButton.Visible = False
            Me._startConstructionButton.Visible = False
        End If

        '申請時期選択ボタンの文字色の変更
        If activeDocumentExists Then
            If Not Me._root.ActiveDocument Is Nothing Then
                Dim beforebutton As Button = Nothing
                ' Maps the stored timing key to its selector button. None, or any key without a
                ' case here, leaves beforebutton as Nothing.
                Select Case Me._root.ActiveDocument.Properties.TimingOfApplication
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.Before220219
                        beforebutton = _select20220219BeforeButton
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.After220220
                        beforebutton = _select20220220AfterButton
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.After220401
                        beforebutton = _select20220401AfterButton
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.After221001
                        beforebutton = _select20221001AfterButton
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.After230401
                        beforebutton = _select20230401AfterButton
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.After251201
                        beforebutton = _select20251201AfterButton
                    Case Belsara.DocumentObjects.TimingOfApplicationKeys.After260401
                        beforebutton = _select20260401AfterButton
                End Select
                If beforebutton Is Nothing Then
                    ' With no matching button, the selector UI is reset instead of highlighting a
                    ' choice.
                    ResetRequestTimeSelectUI()
                Else
                    ' The selection data is set from the document's timing first, and then the
                    ' matching button is passed to SetRequestTimeSelectUI.
                    SetSelectRequestTimeData(Me._root.ActiveDocument.Properties.TimingOfApplication)
                    SetRequestTimeSelectUI(beforebutton)
                End If
            End If
        Else
            ' With no document, both the remembered timing and the selection data go back to None
            ' before the UI is reset.
            _beforeTime = Belsara.DocumentObjects.TimingOfApplicationKeys.None

            SetSelectRequestTimeData(Belsara.DocumentObjects.TimingOfApplicationKeys.None)
            ResetRequestTimeSelectUI()
        End If


        If activeDocumentExists Then
            ' Messages are checked in order of progress. Because unitInputted implies
            ' applicationInputted, the first true condition names the next step still missing.
            If TimingSelected = False Then
                ' 適用時期選択
                Me.StatusLabel.Text = "申請予定時期を選択してください。"
            ElseIf unitInputted Then
                Me.StatusLabel.Text = "処理を選択してください。"
            ElseIf applicationInputted Then
                Me.StatusLabel.Text = "住戸構成図を入力してください。"
            Else
                Me.StatusLabel.Text = "申請書を入力してください。"
            End If
        Else
            Me.StatusLabel.Text = "新規作成または、既存の物件ファイルを開いてください。"
        End If
    End Sub

    ''' <summary>
    ''' Returns the caption for the project-state label. It gives "申 請 前" when no receipt number
    ''' exists, and "unknown" for modes other than 新規 and 変更. It returns an empty string when no
    ''' document is open, when the history is empty, or when no qualifying entry is found.
    ''' </summary>
    Private Function GetProjectStateText() As String
        Dim result As String = ""

        If Not Me._root.ActiveDocument Is Nothing Then
            If Me._root.ActiveDocument.Properties.ReceiptNumber.Length = 0 Then
                result = "申 請 前"
            Else
                Select Case Me._root.ActiveDocument.Properties.ProjectFileMode
                    Case Belsara.DocumentObjects.ProjectFileModeKeys.新規, Belsara.DocumentObjects.ProjectFileModeKeys.変更
                        ' An empty history exits the Select with result still "", so the caption
                        ' is blank.
                        If Me._root.ActiveDocument.RevisionHistories.Count <= 0 Then
                            Exit Select
                        End If

                        '　最初の受付番号入力の履歴位置を検索する
                        Dim intRecIsueLastIndex As Integer = 0
                        ' Finds the index of the earliest 受付番号入力 entry. If there is none, the
                        ' index stays 0, but with no such entry that index is never compared.
                        For i As Integer = 0 To Me._root.ActiveDocument.RevisionHistories.Count - 1
                            If Me._root.ActiveDocument.RevisionHistories.ItemAt(i).Type = Belsara.DocumentObjects.RevisionHistoryTypeKeys.受付番号入力 Then
                                intRecIsueLastIndex = i
                                Exit For
                            End If
                        Next

                        ' Walks from the newest entry backwards and stops at the first entry that
                        ' produces text. The most recent evaluation or check therefore wins over
                        ' older entries.
                        For i As Integer = Me._root.ActiveDocument.RevisionHistories.Count - 1 To 0 Step -1
                            Select Case Me._root.ActiveDocument.RevisionHistories.ItemAt(i).Type
                                Case Belsara.DocumentObjects.RevisionHistoryTypeKeys.受付番号入力
                                    ' Only the earliest receipt entry counts. For example, with
                                    ' the history [受付番号入力, チェック完了, 受付番号入力], index 2 is skipped and
                                    ' index 1 gives "チェック" followed by CheckCount.
                                    If i = intRecIsueLastIndex Then
                                        result = "受 付 済"
                                    End If

                                Case Belsara.DocumentObjects.RevisionHistoryTypeKeys.評価済み
                                    result = "評 価 済"
                                Case Belsara.DocumentObjects.RevisionHistoryTypeKeys.チェック完了
                                    ' The check number comes from the document's CheckCount
                                    ' property, not from the position of the entry in the history.
                                    result = "チェック" & Me._root.ActiveDocument.Properties.CheckCount.ToString
                            End Select

                            If result.Length > 0 Then
                                Exit For
                            End If
                        Next

                    Case Else
                        result = "unknown"
                End Select
            End If
        End If

        Return result

    End Function

End Class
