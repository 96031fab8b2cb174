' Sets which main-window menu buttons and labels are enabled, visible, labelled and tagged, and
' paints their background colours from the contents of `_root.ActiveDocument`.
' `RefreshConstructionModeButtonState` works out enable, visible and status-text state from
' several document values: the modify rooms, the 住戸範囲区分 value, the evaluation item selections and
' the document properties. It also stores a work-page command in the `Tag` of each unit button it
' enables. `RefreshMenuButtonBackColor` reads each button's `Enabled` value and paints it green
' when its input data exists, pink when data is missing and the control colour when the button is
' disabled. So the colours follow whatever enable state was set before the call. The colour pass
' also sets the `_noEvaluate`, `_noEvaluateBuilding` and `_noEvaluateUnit` flags, which record
' whether any enabled item still lacks input.
Imports FENLANIX.AST.My.Resources
Imports Belsara.BaseCollections
Imports Belsara.CommandObjects
Imports Belsara.DocumentObjects
Imports Belsara.ElTabelle
Imports Belsara.FixedDataObjects
Imports Belsara.Utilitys

Partial Public Class MainWindow

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the enable state of every menu area from the active document, which must not be
    ''' Nothing because it is dereferenced without a check. The building and unit groups are first
    ''' fully disabled and then selectively re-enabled, so a control stays enabled only if a
    ''' condition below turns it back on. The project group is fully enabled. The status bar text is
    ''' chosen last.
    ''' </summary>
    Public Sub RefreshConstructionModeButtonState()

        'Panelのロケーションを変えることで工事モードのボタンの表示・非表示を制御する
        _startConstructionButton.Enabled = _root.ActiveDocument.ModifyRooms.Count = 0 And _root.ActiveDocument.ApplicationConstructionOutline.GetIntValue(DocumentApplicationConstructionOutlineKeys.住戸範囲区分) <> 3
        ' Places the function panel 6 pixels below the bottom edge of the construction mode panel.
        _functionPanel.Location = New System.Drawing.Point(_functionPanel.Left, _constructionModePanel.Bottom + 6)
        _modifyCountLabel.Visible = False

        _unitEvaluateItemSelectToolStripMenuItem.Enabled = False
        _menuDiagramLabel.Text = "住戸構成図"
        _menuApplicationLabel.Text = "申請情報"

        _menuApplicationButton.Enabled = True
        _menuApplicationLabel.Enabled = True

        ' The Tag holds the command object for the application button, here `Application_Summary`,
        ' in place of any earlier value.
        _menuApplicationButton.Tag = _root.Commands.Application_Summary

        ' The diagram button and its label both depend only on whether at least one modify room
        ' exists.
        _menuDiagramButton.Enabled = _root.ActiveDocument.ModifyRooms.Count > 0
        _menuDiagramLabel.Enabled = _root.ActiveDocument.ModifyRooms.Count > 0

        ' roomRangeSelected is true only when 住戸範囲区分 is 1, 2 or 3. A value of 0 or any other value
        ' keeps the display item button disabled even when modify rooms exist.
        Dim roomRangeSelected As Boolean = False

        Select Case _root.ActiveDocument.ApplicationConstructionOutline.GetIntValue(DocumentApplicationConstructionOutlineKeys.住戸範囲区分)
            Case 1, 2, 3
                roomRangeSelected = True
        End Select

        ' Both conditions must hold. Example: 住戸範囲区分 = 2 with three modify rooms enables the
        ' button, while 住戸範囲区分 = 0 with three modify rooms leaves it disabled.
        _modifyDisplayItemButton.Enabled = _root.ActiveDocument.ModifyRooms.Count > 0 AndAlso roomRangeSelected
        _modifyDisplayItemLabel.Enabled = _root.ActiveDocument.ModifyRooms.Count > 0 AndAlso roomRangeSelected

        '設計内容の変更が終わらないことには後続の操作を行えない
        If _root.ActiveDocument.Properties.RoomDecided Then
            _menuConfirmResultButton.Enabled = True
            _menuConfirmResultLabel.Enabled = True
        Else
            '建築物構成図の入力が完了していない場合には一覧表を表示できない
            _menuConfirmResultButton.Enabled = _root.ActiveDocument.IsApplicationInputted
            _menuConfirmResultLabel.Enabled = _menuConfirmResultButton.Enabled
        End If

        ' Captured here for choosing the status text at the end of the method.
        Dim roomDecided As Boolean = _root.ActiveDocument.Properties.RoomDecided

        ' Clears every Button and Label directly inside the building group. Controls of other
        ' types and nested children are not touched. The lines below re-enable only the items the
        ' document calls for.
        For Each ctrl As Control In _buildingGroup.Controls
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).Enabled = False
            ElseIf TypeOf ctrl Is Label Then
                CType(ctrl, Label).Enabled = False
            End If
        Next

        '建設-附帯工事等の場合には、住戸ごとではなくて『建築物全体』に対してのチェックだけ行う
        _menuBuildingStructureButton.Enabled = _root.ActiveDocument.ModifyRooms.Contains(AssessItemKeys.構造の安定, True)
        _menuBuildingStructureLabel.Enabled = _menuBuildingStructureButton.Enabled
        ' Fire needs both the 火災時の安全 item among the modify rooms and at least one of 火災2_5 or
        ' 火災2_6 selected. If neither is selected, the button stays disabled even when the assess
        ' item is present.
        _menuBuildingFireButton.Enabled = _root.ActiveDocument.ModifyRooms.Contains(AssessItemKeys.火災時の安全, True) AndAlso (_root.ActiveDocument.EvaluationItemSelectedStates.Item(EvaluationItemTypeKeys.火災2_5).Selected OrElse _root.ActiveDocument.EvaluationItemSelectedStates.Item(EvaluationItemTypeKeys.火災2_6).Selected)
        _menuBuildingFireLabel.Enabled = _menuBuildingFireButton.Enabled
        _menuBuildingDeterirationButton.Enabled = _root.ActiveDocument.ModifyRooms.Contains(AssessItemKeys.劣化の軽減, True)
        _menuBuildingDeterirationLabel.Enabled = _menuBuildingDeterirationButton.Enabled
        _menuBuildingMaintenanceButton.Enabled = _root.ActiveDocument.ModifyRooms.Contains(AssessItemKeys.維持管理, True)
        _menuBuildingMaintenanceLabel.Enabled = _menuBuildingMaintenanceButton.Enabled
        _menuBuildingUpdateButton.Enabled = _root.ActiveDocument.ModifyRooms.Contains(AssessItemKeys.更新対策, True)
        _menuBuildingUpdateLabel.Enabled = _menuBuildingUpdateButton.Enabled

        ' Same clearing pass for the unit group. Only `Enabled` is reset here, so a `Tag` set by
        ' an earlier call stays on a button that ends up disabled.
        For Each ctrl As Control In _unitGroup.Controls
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).Enabled = False
            ElseIf TypeOf ctrl Is Label Then
                CType(ctrl, Label).Enabled = False
            End If
        Next

        ' The single `command` variable is reused for each assess item in turn. A unit button is
        ' enabled, and gets the command in its `Tag`, only when `GetFirstValidWorkPageCommand`
        ' returns something. For most items an evaluation item check must also pass.
        Dim command As WorkPageCommand
        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.火災時の安全)

        If Not command Is Nothing Then
            Dim evals As New List(Of EvaluationItemTypeKeys)
            evals.Add(EvaluationItemTypeKeys.火災2_1)
            evals.Add(EvaluationItemTypeKeys.火災2_2)
            evals.Add(EvaluationItemTypeKeys.火災2_3)
            evals.Add(EvaluationItemTypeKeys.火災2_4)
            evals.Add(EvaluationItemTypeKeys.火災2_7)

            ' The list overload of `CheckEvaluationItemSelected` is given 火災2_1 to 2_4 and 2_7,
            ' the fire items not already tested for the building fire button above.
            If _root.ActiveDocument.CheckEvaluationItemSelected(evals) Then
                _menuUnitFireButton.Enabled = True
                _menuUnitFireLabel.Enabled = True
                _menuUnitFireButton.Tag = command
            End If
        End If

        ' Maintenance and, below, thermal have no evaluation item check, so a valid command alone
        ' enables them.
        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.維持管理)
        If Not command Is Nothing Then
            _menuUnitMaintenanceButton.Enabled = True
            _menuUnitMaintenanceLabel.Enabled = True
            _menuUnitMaintenanceButton.Tag = command
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.更新対策)
        If Not command Is Nothing Then
            ' Renewal additionally requires the single item 維持4_4 to be selected, through the
            ' single-key overload.
            If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.維持4_4) Then
                _menuUnitRenewalButton.Enabled = True
                _menuUnitRenewalLabel.Enabled = True
                _menuUnitRenewalButton.Tag = command
            End If
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.温熱環境)
        If Not command Is Nothing Then
            _menuUnitThermalButton.Enabled = True
            _menuUnitThermalLabel.Enabled = True
            _menuUnitThermalButton.Tag = command
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.空気環境)
        If Not command Is Nothing Then
            Dim evals As New List(Of EvaluationItemTypeKeys)
            evals.Add(EvaluationItemTypeKeys.空気6_1)
            evals.Add(EvaluationItemTypeKeys.空気6_2)
            ' Air uses the list overload with the two items 空気6_1 and 空気6_2.
            If _root.ActiveDocument.CheckEvaluationItemSelected(evals) Then
                _menuUnitAirButton.Enabled = True
                _menuUnitAirLabel.Enabled = True
                _menuUnitAirButton.Tag = command
            End If
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.光視環境)
        If Not command Is Nothing Then
            If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.光視7_1) Then
                _menuUnitLightButton.Enabled = True
                _menuUnitLightLabel.Enabled = True
                _menuUnitLightButton.Tag = command
            End If
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.高齢者_専用)
        If Not command Is Nothing Then
            ' The two elderly buttons each check their own item: 高齢9_1 for the exclusive one and
            ' 高齢9_2 for the common one.
            If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.高齢9_1) Then
                _menuUnitOldPersonExclusiveButton.Enabled = True
                _menuUnitOldPersonExclusiveLabel.Enabled = True
                _menuUnitOldPersonExclusiveButton.Tag = command
            End If
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.高齢者_共用)
        If Not command Is Nothing Then
            If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.高齢9_2) Then
                _menuUnitOldPersonCommonButton.Enabled = True
                _menuUnitOldPersonCommonLabel.Enabled = True
                _menuUnitOldPersonCommonButton.Tag = command
            End If
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.防犯)
        If Not command Is Nothing Then
            If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.防犯10_1) Then
                _menuUnitSecurityButton.Enabled = True
                _menuUnitSecurityLabel.Enabled = True
                _menuUnitSecurityButton.Tag = command
            End If
        End If

        command = _root.ActiveDocument.ModifyRooms.GetFirstValidWorkPageCommand(AssessItemKeys.音環境)
        If Not command Is Nothing Then
            Dim evals As New List(Of EvaluationItemTypeKeys)
            evals.Add(EvaluationItemTypeKeys.音8_1)
            evals.Add(EvaluationItemTypeKeys.音8_2)
            evals.Add(EvaluationItemTypeKeys.音8_3)
            evals.Add(EvaluationItemTypeKeys.音8_4)
            ' Sound uses the list overload with the four items 音8_1 to 音8_4.
            If _root.ActiveDocument.CheckEvaluationItemSelected(evals) Then
                _menuUnitSoundButton.Enabled = True
                _menuUnitSoundLabel.Enabled = True
                _menuUnitSoundButton.Tag = command
            End If
        End If

        ' Both flags come from the application summary. Liquefaction is enabled only when
        ' information is provided and that information comes by request form; either flag being
        ' False disables it.
        Dim liquefactionInformationProvided As Boolean = _root.ActiveDocument.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.地盤の液状化に関する情報提供)
        Dim liquefactionByRequestForm As Boolean = _root.ActiveDocument.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.液状化情報は申出書による)

        _menuLiquefactionButton.Enabled = liquefactionInformationProvided AndAlso liquefactionByRequestForm
        _menuLiquefactionLabel.Enabled = liquefactionInformationProvided AndAlso liquefactionByRequestForm

        ' Unlike the building and unit groups, every Button and Label in the project information
        ' group is enabled unconditionally.
        For Each ctrl As Control In _projectInformationGroupBox.Controls

            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).Enabled = True
            ElseIf TypeOf ctrl Is Label Then
                CType(ctrl, Label).Enabled = True
            End If
        Next

        ' When evaluated, the picture box shows the evaluated image. Otherwise it is hidden with
        ' the generic frame image, and the picture box and state label are enabled only when a
        ' receipt number exists. `ReceiptNumber` must not be Nothing, since `Length` is read from
        ' it.
        If _root.ActiveDocument.Properties.Evaluated Then
            _evaluatedPictureBox.Visible = _root.ActiveDocument.Properties.Evaluated
            _evaluatedPictureBox.BackgroundImage = My.Resources.評価済み
            _projectStateLabel.Text = ""
            _projectStateLabel.Enabled = True
        Else
            _evaluatedPictureBox.Visible = False
            _evaluatedPictureBox.BackgroundImage = My.Resources.汎用フレーム
            _projectStateLabel.Text = ""
            ' Example: a receipt number of length 0 disables both controls, while any non-empty
            ' number enables them.
            _evaluatedPictureBox.Enabled = _root.ActiveDocument.Properties.ReceiptNumber.Length > 0
            _projectStateLabel.Enabled = _evaluatedPictureBox.Enabled
        End If
        _evaluatedToolStripLabel.Visible = _root.ActiveDocument.Properties.Evaluated

        ' Issuing a receipt number is always disabled here, and the check-completed button is
        ' always enabled. The between-check button copies it, so it is enabled too.
        _isueReceptNumberButton.Enabled = False
        _checkCompletedButton.Enabled = True

        _betweenCheckButton.Enabled = _checkCompletedButton.Enabled
        ' Both the history button and the evaluated button need at least one revision history
        ' entry.
        _revisionHistoryButton.Enabled = _root.ActiveDocument.RevisionHistories.Count > 0
        _evaluatedButton.Enabled = _root.ActiveDocument.RevisionHistories.Count > 0

        _modifyDisplayItemLabel.Visible = True
        _modifyDisplayItemButton.Visible = True
        ' Design modification and construction-document export are shown only for an already
        ' evaluated document.
        _modifyDesignButton.Visible = _root.ActiveDocument.Properties.Evaluated
        _exportConstructionDocumentButton.Visible = _root.ActiveDocument.Properties.Evaluated

        ' Status text is chosen in priority order: a decided room first, then existing modify
        ' rooms, then a missing import, then 住戸範囲区分 = 0, and otherwise a generic prompt. Example:
        ' room not decided, no modify rooms, report imported and 住戸範囲区分 = 0 gives the change-list
        ' message.
        If roomDecided Then
            ' With a decided room, 住戸範囲区分 = 3 selects the "no other changes" wording; any other
            ' value asks the user to finish the design changes first.
            If _root.ActiveDocument.ApplicationConstructionOutline.GetIntValue(DocumentApplicationConstructionOutlineKeys.住戸範囲区分) = 3 Then
                StatusLabel.Text = "他に変更がなければ申請ファイルの作成を行ってください。"

            Else
                StatusLabel.Text = "設計内容の変更が終了したら申請ファイルの作成を行ってください。"
            End If
        ElseIf _root.ActiveDocument.ModifyRooms.Count > 0 Then
            StatusLabel.Text = "住戸構成図の変更(任意)、および変更する表示事項を選択してください。"

        ElseIf _root.ActiveDocument.Properties.ConstructionApplicationReportImported = False Then
            StatusLabel.Text = "申請情報から建設評価申請書のインポートを行ってください。"
        ElseIf _root.ActiveDocument.ApplicationConstructionOutline.GetIntValue(DocumentApplicationConstructionOutlineKeys.住戸範囲区分) = 0 Then
            StatusLabel.Text = "設計評価からの変更内容一覧の入力、および評価書データの作成処理を行ってください。"
        Else
            StatusLabel.Text = "処理を選択してください。"
        End If

        '関数選択左側のPanelコントロール上の子のEnableがコードから変更された時に各子の表示が更新されない現象の対応
        _informationPanePanel.Refresh()

    End Sub

    ''' <summary>
    ''' Paints each menu button by input completeness and recomputes the no-evaluate flags. An
    ''' enabled button gets PaleGreen when its data exists and LightPink when it is missing. A
    ''' disabled button gets the system control colour whatever its data.
    ''' </summary>
    Public Sub RefreshMenuButtonBackColor()

        ' The building and unit flags are cleared on every call, so they reflect only this pass.
        ' `_noEvaluate` is cleared only in the branch with a document, so with no document it
        ' keeps its previous value.
        _noEvaluateBuilding = False
        _noEvaluateUnit = False

        Dim completeColor As Color = Color.PaleGreen
        Dim incompleteColor As Color = Color.LightPink
        Dim invalid As Color = SystemColors.Control

        ' With no active document every listed button takes the control colour and no flag is
        ' raised. `_modifyDisplayItemButton` is not repainted in this branch.
        If _root.ActiveDocument Is Nothing Then
            _menuApplicationButton.BackColor = invalid
            _menuDiagramButton.BackColor = invalid
            _menuBuildingStructureButton.BackColor = invalid
            _menuBuildingFireButton.BackColor = invalid
            _menuBuildingDeterirationButton.BackColor = invalid
            _menuBuildingMaintenanceButton.BackColor = invalid
            _menuBuildingUpdateButton.BackColor = invalid

            _menuUnitFireButton.BackColor = invalid
            _menuUnitMaintenanceButton.BackColor = invalid
            _menuUnitRenewalButton.BackColor = invalid
            _menuUnitThermalButton.BackColor = invalid
            _menuUnitAirButton.BackColor = invalid
            _menuUnitLightButton.BackColor = invalid
            _menuUnitOldPersonExclusiveButton.BackColor = invalid
            _menuUnitOldPersonCommonButton.BackColor = invalid
            _menuUnitSecurityButton.BackColor = invalid
            _menuUnitSoundButton.BackColor = invalid

            _menuLongTermButton.BackColor = invalid
            _menuLiquefactionButton.BackColor = invalid
        Else

            ' `result` is reused for each button in turn and means "input for this item exists".
            Dim result As Boolean

            With _root.ActiveDocument
                '建設は申請情報から、その他は設計内容変更申請から
                result = False
                ' In 建設 and 変更建設 modes the application counts as complete only when both
                ' ApplicationSummary and ApplicationConstructionOutline hold at least one entry.
                ' An empty dictionary in either one gives incompleteColor.
                If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 Or _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                    If _root.ActiveDocument.ApplicationSummary.DataDictionary.Count > 0 And _root.ActiveDocument.ApplicationConstructionOutline.DataDictionary.Count > 0 Then
                        result = True
                    End If
                Else
                    ' Modes other than 建設 and 変更建設 judge completeness by `IsApplicationInputted`
                    ' alone.
                    If .IsApplicationInputted Then
                        result = True
                    End If
                End If

                ' Any pink button from here on sets this flag, directly or through the building
                ' and unit flags merged below.
                _noEvaluate = False

                ' Nested choice: a disabled button gives the control colour; an enabled one gives
                ' green when `result` is True and pink when it is False. Example: enabled with an
                ' empty summary in 建設 mode gives LightPink, which then sets `_noEvaluate`.
                _menuApplicationButton.BackColor = If(_menuApplicationButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                ' incompleteColor is assigned only to an enabled button with missing input, so
                ' this comparison detects an enabled but incomplete item. The same test is used
                ' for every button below.
                If _menuApplicationButton.BackColor = incompleteColor Then
                    _noEvaluate = True
                End If

                '建築物
                result = .DiagramRoot.Floors.Count > 0
                ' The diagram counts as complete once at least one floor exists.
                _menuDiagramButton.BackColor = If(_menuDiagramButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuDiagramButton.BackColor = incompleteColor Then
                    _noEvaluate = True
                End If

                '現在無効なものは塗らないようにする
                If .BuildingStructureReinforceConcrete.DataDictionary.Count > 0 Then
                    result = True
                Else
                    result = False
                End If
                ' Structure completeness is judged only by whether the reinforced-concrete
                ' structure dictionary holds any entry.
                _menuBuildingStructureButton.BackColor = If(_menuBuildingStructureButton.Enabled, If(result, completeColor, incompleteColor), invalid)

                ' A pink building button sets `_noEvaluateBuilding` rather than `_noEvaluate`; the
                ' two are merged after the last building button.
                If _menuBuildingStructureButton.BackColor = incompleteColor Then
                    _noEvaluateBuilding = True
                End If

                ' Fire, deterioration, maintenance and renewal each count as complete when their
                ' own dictionary is non-empty.
                result = .BuildingFire.DataDictionary.Count > 0
                _menuBuildingFireButton.BackColor = If(_menuBuildingFireButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuBuildingFireButton.BackColor = incompleteColor Then
                    _noEvaluateBuilding = True
                End If

                result = .BuildingDeterioration.DataDictionary.Count > 0
                _menuBuildingDeterirationButton.BackColor = If(_menuBuildingDeterirationButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuBuildingDeterirationButton.BackColor = incompleteColor Then
                    _noEvaluateBuilding = True
                End If

                result = .BuildingMaintenance.DataDictionary.Count > 0
                _menuBuildingMaintenanceButton.BackColor = If(_menuBuildingMaintenanceButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuBuildingMaintenanceButton.BackColor = incompleteColor Then
                    _noEvaluateBuilding = True
                End If

                result = .BuildingRenewal.DataDictionary.Count > 0
                _menuBuildingUpdateButton.BackColor = If(_menuBuildingUpdateButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuBuildingUpdateButton.BackColor = incompleteColor Then
                    _noEvaluateBuilding = True
                End If

                ' Example: if only the building fire button is pink, `_noEvaluateBuilding` becomes
                ' True here and so `_noEvaluate` becomes True as well.
                If _noEvaluateBuilding Then
                    _noEvaluate = True
                End If

                '住戸ごとの入力がすべて完了していなければ住戸ごとの評価なし
                result = IsInputAssessItemCompleted(AssessItemKeys.火災時の安全)
                ' Unit buttons judge completeness by `IsInputAssessItemCompleted` for their assess
                ' item, and a pink one raises `_noEvaluateUnit`.
                _menuUnitFireButton.BackColor = If(_menuUnitFireButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitFireButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.維持管理)
                _menuUnitMaintenanceButton.BackColor = If(_menuUnitMaintenanceButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitMaintenanceButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.更新対策)
                _menuUnitRenewalButton.BackColor = If(_menuUnitRenewalButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitRenewalButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.温熱環境)
                _menuUnitThermalButton.BackColor = If(_menuUnitThermalButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitThermalButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.空気環境)
                _menuUnitAirButton.BackColor = If(_menuUnitAirButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitAirButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.光視環境)
                _menuUnitLightButton.BackColor = If(_menuUnitLightButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitLightButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.高齢者_専用)
                _menuUnitOldPersonExclusiveButton.BackColor = If(_menuUnitOldPersonExclusiveButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitOldPersonExclusiveButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.高齢者_共用)
                _menuUnitOldPersonCommonButton.BackColor = If(_menuUnitOldPersonCommonButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitOldPersonCommonButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.防犯)
                _menuUnitSecurityButton.BackColor = If(_menuUnitSecurityButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitSecurityButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                result = IsInputAssessItemCompleted(AssessItemKeys.音環境)
                _menuUnitSoundButton.BackColor = If(_menuUnitSoundButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuUnitSoundButton.BackColor = incompleteColor Then
                    _noEvaluateUnit = True
                End If

                ' Any incomplete unit item also marks the whole document as not ready for
                ' evaluation.
                If _noEvaluateUnit Then
                    _noEvaluate = True
                End If

                ' Only in 変更 mode is the display item button coloured by `RoomDecided`: green when
                ' decided, pink when not, and control colour when disabled. In other modes it is
                ' always painted with the control colour.
                If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                    _modifyDisplayItemButton.BackColor = If(_modifyDisplayItemButton.Enabled, If(_root.ActiveDocument.Properties.RoomDecided, completeColor, incompleteColor), invalid)
                    If _modifyDisplayItemButton.BackColor = incompleteColor Then
                        _noEvaluate = True
                    End If
                Else
                    _modifyDisplayItemButton.BackColor = invalid
                    If _modifyDisplayItemButton.BackColor = incompleteColor Then
                        _noEvaluate = True
                    End If

                End If

                ' Long-term input counts as complete only when all six long-term dictionaries are
                ' non-empty. `AndAlso` stops at the first empty one.
                result = .LongTermDeterioration.DataDictionary.Count > 0 AndAlso _
                        .LongTermEarthquake.DataDictionary.Count > 0 AndAlso _
                        .LongTermVariability.DataDictionary.Count > 0 AndAlso _
                        .LongTermMaintenance.DataDictionary.Count > 0 AndAlso _
                        .LongTermOldPerson.DataDictionary.Count > 0 AndAlso _
                        .LongTermEco.DataDictionary.Count > 0

                ' Extra rule: when the application timing is ストック_3 or later and
                ' `GetEnableLongTermInputCeilingSheet` returns more than 0, the 可変性 assess item
                ' must also be complete. If it is not, a long-term button that would be green
                ' becomes pink.
                If result AndAlso _
                    _root.ActiveDocument.Properties.TimingOfApplication >= TimingOfApplicationKeys.ストック_3 _
                    AndAlso _root.ActiveDocument.GetEnableLongTermInputCeilingSheet() > 0 _
                    AndAlso _
                        IsInputAssessItemCompleted(AssessItemKeys.長期使用構造等_可変性) = False Then

                    result = False

                End If

                _menuLongTermButton.BackColor = If(_menuLongTermButton.Enabled, If(result, completeColor, incompleteColor), invalid)
                If _menuLongTermButton.BackColor = incompleteColor Then
                    _noEvaluate = True
                End If

                ' Liquefaction shows Transparent rather than completeColor when data exists,
                ' and incompleteColor when ApplicationLiquefaction is Nothing. It never sets _noEvaluate,
                ' so missing liquefaction data does not block evaluation.
                result = Not _root.ActiveDocument.ApplicationLiquefaction Is Nothing
                ' A disabled liquefaction button still gets the control colour; only an enabled
                ' one shows Transparent or pink.
                _menuLiquefactionButton.BackColor = If(_menuLiquefactionButton.Enabled, If(result, Color.Transparent, incompleteColor), invalid)

            End With

        End If
    End Sub

End Class
