' Shows an editable grid with one row per valid unit room, where the user sets each room's
' insulation display values (UA, ηA) and primary-energy values, including the photovoltaic
' reduction rate. SetData fills the rows from room states, falling back to group data for
' insulation and primary energy, and locks cells by grade, area, group flags and project mode.
' CellNotify and ValueChanging keep dependent cells enabled or cleared as the user edits, and
' ValueChanging also records edited group keys while a receipt number exists. Saving confirms with
' the user, may ask for a change reason via ModiFyReasonInput, then SaveData writes room states
' and SaveControlValues stores the snapshot that IsEdited compares against.
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects

Public Class UnitThermalEvaluationReport
    Inherits UnitWorkPageFormBase

    ''' <summary>
    ''' Values are sheet column indexes.
    ''' </summary>
    Private Enum ColumnKeys
        ''' <summary>
        ''' Only max is also a real column: it equals the last column (14) and ends every range that
        ''' runs to the right edge. The order matters, because ValueChanging treats every column up
        ''' to 断熱性能_ηA値 (7) as insulation and every later column as primary energy.
        ''' </summary>
        None = -1

        タイプ名 = 0
        住戸番号
        階
        断熱性能_等級
        断熱性能_UA表示
        断熱性能_UA値
        断熱性能_ηA表示
        断熱性能_ηA値
        一次エネ_等級
        一次エネ_表示
        一次エネ_値
        一次エネ_太陽光_表示
        一次エネ_太陽光_売電分含むか
        一次エネ_太陽光_自家消費削減率
        一次エネ_太陽光_売電分含む削減率

        max = 一次エネ_太陽光_売電分含む削減率
    End Enum

    ''' <summary>
    ''' Runs only the designer setup, so the header, the buttons and the data hookup built by
    ''' InitializeUnitForm never exist on a form built this way.
    ''' </summary>
    Public Sub New()
        '    既定の呼び出し
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order matters: _displayItemKey must be set before InitializeUnitForm, which reads its
    ''' Note for the title, and InitializeComponent must run before it so that _workAreaPanel and
    ''' the sheet exist.
    ''' </summary>
    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        '    既定の呼び出し
        MyBase.New(root, containerKeyValue)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' This key selects both the header text and the help topic set below.
        _displayItemKey = WorkPageKeys.住戸_温熱環境_評価書の表示入力

        ' Creates the header, the buttons and the outer panel, and moves the designer work area
        ' into that panel.
        InitializeUnitForm(FixedDatas.DisplayItemTypes.Item(_displayItemKey).Note, _workAreaPanel)

        InitializeControlDesignSettings(Me)

        root.SetHelpTopic(Me, HelpTopicIDs.住戸_温熱環境_評価書の表示入力)

    End Sub

    ''' <summary>
    ''' フォーム内 DisplayItem コントロールの初期化
    ''' </summary>
    ''' <param name="titleText">DisplayItem の表示名称</param>
    Protected Overrides Sub InitializeUnitForm(ByVal titleText As String, ByVal workAreaPanel As System.Windows.Forms.Panel)
        ' Clearing the flag first lets Form_Resize act during setup; its null checks cover the
        ' controls that are not built yet.
        Initializing = False

        Dim ctl As Control

        '========================================
        'ヘッダーのデータを作成する
        '========================================
        _titleLabel = New Label

        With _titleLabel
            .AutoSize = False
            .Text = " " & titleText
            .BackColor = SystemColors.Highlight
            .ForeColor = SystemColors.HighlightText
            .Location = New System.Drawing.Point(0, 0)
            ' The header is 21 pixels high, and the outer panel starts at its bottom edge.
            .Size = New System.Drawing.Size(Me.ClientSize.Width, 21)
            .TextAlign = ContentAlignment.MiddleLeft
            .Name = "_displayItemHeaderLabelTitle"
            .Visible = True
        End With

        Me.Controls.Add(_titleLabel)

        '========================================
        'キャンセルボタンを作成する
        '========================================
        _cancelButton = New Button

        With _cancelButton
            .Text() = "キャンセル"
            .Size() = New Size(ImageButtonWidth, ImageButtonHeight)
            ' Places the button at the lower right corner and anchors it there, so later size
            ' changes keep it in that corner.
            .Location() = New Point(Me.ClientSize.Width - _cancelButton.Width - FormMarginLeft, Me.ClientSize.Height - _cancelButton.Height - ControlMargin)
            .Anchor() = AnchorStyles.Right Or AnchorStyles.Bottom
            .Visible = True
        End With

        Me.Controls.Add(_cancelButton)

        AddHandler _cancelButton.Click, AddressOf CancelButtonClickEvent

        '========================================
        '保存ボタンを作成する
        '========================================
        _registButton = New Button

        With _registButton
            .Image = My.Resources.Resources.Save
            .ImageAlign = ContentAlignment.MiddleLeft
            .Text() = "変更内容を保存..."
            .Size() = New Size(ImageButtonWidth + 50, ImageButtonHeight)
            ' Sits to the left of the cancel button on the same top line and shares its anchoring.
            .Location() = New Point(_cancelButton.Left - .Size.Width - ControlMargin, _cancelButton.Top)
            .Anchor() = AnchorStyles.Right Or AnchorStyles.Bottom
            .Visible = True
        End With

        Me.Controls.Add(_registButton)

        AddHandler _registButton.Click, AddressOf RegistButtonClickEvent

        '========================================
        'ベースワークエリアパネルを作成する
        '========================================
        _baseWorkAreaPanel = New Panel

        With _baseWorkAreaPanel
            .BorderStyle = BorderStyle.FixedSingle
            ' Only the position is set here; Form_Resize gives the panel its size, from below the
            ' header down to a margin above the cancel button.
            .Location = New Point(0, _titleLabel.Bottom)
            .Visible = True
        End With

        Me.Controls.Add(_baseWorkAreaPanel)

        '========================================
        'ワークエリアパネルを設定する
        '========================================
        workAreaPanel.Parent = _baseWorkAreaPanel
        workAreaPanel.Dock = DockStyle.Fill

        Me.DocumentWorkArea = workAreaPanel

        ' The override at the end of the class has an empty body, so this handler does nothing on
        ' this page.
        AddHandler Me.DocumentWorkArea.MouseEnter, AddressOf Me.WorkAreaMouseEnterEvent

        AddHandler _baseWorkAreaPanel.Resize, AddressOf Me._workAreaPanel_Resize

        '========================================
        '入力コントロール設定
        '========================================
        For Each ctl In DocumentWorkArea.Controls
            If TypeOf ctl Is GrapeCity.Win.ElTabelleSheet.Sheet Then
                InputControls.Add(ctl)
            End If
        Next

        '========================================
        ' クラス内にあるコントロールの TabIndex 自動設定
        '========================================
        InitializeTabIndex(Me)

    End Sub

    ''' <summary>
    ''' Empty required cells only change the wording of the confirmation; they never block the save.
    ''' Saving runs only when the user answers Yes and ModiFyReasonInput returns True;
    ''' SaveControlValues then retakes the snapshot, so IsEdited reports False until the next edit.
    ''' </summary>
    Protected Overrides Sub RegistButtonClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim isEmptyData As Boolean = False

        ' The scan stops at the first enabled but empty cell in any of the four checked columns.
        ' With no rows the loop does not run, and the plain message is shown.
        For i As Integer = 0 To _mainSheet.MaxRows - 1
            '住戸_温熱環境_一次エネ_太陽光発電利用
            '一次エネルギー消費量
            If _mainSheet(ColumnKeys.一次エネ_値, i).Enabled AndAlso String.IsNullOrEmpty(_mainSheet(ColumnKeys.一次エネ_値, i).Text) = True Then
                isEmptyData = True
                Exit For
            End If
            '売電分含むか
            If _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, i).Enabled AndAlso String.IsNullOrEmpty(_mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, i).Text) = True Then
                isEmptyData = True
                Exit For
            End If
            '自家消費削減率
            If _mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, i).Enabled AndAlso String.IsNullOrEmpty(_mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, i).Text) = True Then
                isEmptyData = True
                Exit For
            End If
            '売電分含む削減率
            If _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, i).Enabled AndAlso String.IsNullOrEmpty(_mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, i).Text) = True Then
                isEmptyData = True
                Exit For
            End If
        Next

        Dim message As String = "編集した内容を保存します。" & vbNewLine & "よろしいですか?"

        If isEmptyData Then
            '未入力の項目があります。
            '保存してよろしいですか?
            message = "未入力の項目があります。" & vbNewLine & "保存してよろしいですか?"
        End If

        ' Yes is the default button, so pressing Enter confirms the save.
        If MessageBox.Show(message, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

            ' SaveData must run before SaveControlValues, so the stored snapshot matches what was
            ' written to the rooms.
            If ModiFyReasonInput() = True Then
                SaveData()
                SaveControlValues()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Asks for a change reason only when the document has a receipt number; otherwise it returns
    ''' True and leaves both change lists as they are. If the dialog is confirmed, each group whose
    ''' Number is in a change list gets a new GroupModifyReason with the chosen reason and text, and
    ''' both lists are then cleared.
    ''' </summary>
    Private Function ModiFyReasonInput() As Boolean

        Dim reason As GroupModifyReasonKeys = GroupModifyReasonKeys.None
        Dim otherText As String = ""

        If Not _document.Properties.ReceiptNumber.Length = 0 Then

            Dim dialog As New GroupModifyReasonDialog
            dialog.ModifyReason = GroupModifyReasonKeys.None
            dialog.OtherText = ""

            ' On any result other than OK it returns False before the lists are cleared, so the
            ' pending group keys stay for the next save attempt.
            If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then

                reason = GroupModifyReasonKeys.None
                otherText = ""

                dialog.Dispose()
                Return False

            Else

                reason = dialog.ModifyReason
                otherText = dialog.OtherText

            End If

            dialog.Dispose()
            dialog = Nothing


            ' Insulation groups are matched only against _chgGrp51List, and primary-energy groups
            ' only against _chgGrp52List, so each edit is recorded on the kind of group that it
            ' touched.
            If _chgGrp51List.Count > 0 Then
                For Each g As Group In _document.UnitThermalInsulation.Groups
                    If _chgGrp51List.Contains(g.Number) Then
                        Dim modifyReason As GroupModifyReason = g.ModifyReasons.Add()
                        modifyReason.ModifyReason = reason
                        modifyReason.OtherText = otherText
                    End If
                Next
            End If

            _chgGrp51List.Clear()

            If _chgGrp52List.Count > 0 Then
                For Each g As Group In _document.UnitThermalPrimaryEnergy.Groups
                    If _chgGrp52List.Contains(g.Number) Then
                        Dim modifyReason As GroupModifyReason = g.ModifyReasons.Add()
                        modifyReason.ModifyReason = reason
                        modifyReason.OtherText = otherText
                    End If
                Next
            End If

            _chgGrp52List.Clear()

        End If


        Return True

    End Function

    Protected Overrides Sub CancelButtonClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' IsEdited also returns False for an evaluated 新規 document, so no revert is offered there
        ' either.
        If Not IsEdited() Then Return

        If MessageBox.Show("設計内容を編集前の状態に戻します。" & vbNewLine & "よろしいですか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then Return

        ' Reloads from the document, discarding edits and taking a new snapshot. The discarded
        ' edits no longer ask for a change reason.
        RefreshPage()
        _chgGrp51List.Clear()
        _chgGrp52List.Clear()

    End Sub

    ''' <summary>
    ''' Clears the grid and rebuilds one row per valid room. Each row gets its stored values, and
    ''' its enabled cells are worked out from the grade, the area, the group flags, the room's
    ''' stored states and the project mode. _pageInitializing stays True throughout so that
    ''' ValueChanging records none of these writes as user edits; both exit paths reset it.
    ''' </summary>
    Protected Sub SetData()
        _pageInitializing = True

        ' The range runs from column 0 to max and covers every current row, so the previous
        ' contents and cell settings are removed before the early return below.
        Dim rng As New GrapeCity.Win.ElTabelleSheet.Range(0, 0, ColumnKeys.max, _mainSheet.Rows.Count - 1)
        _mainSheet.Clear(rng, GrapeCity.Win.ElTabelleSheet.DataTransferMode.All)

        If _root.ActiveDocument Is Nothing Then
            _pageInitializing = False
            Exit Sub
        End If

        '========================================
        '地域区分の設定…oldmain_dat596
        '========================================
        Dim grpUnitThermal As Group = _root.ActiveDocument.UnitThermalInsulation.Groups.FirstOrDefault
        ' Stays 0 when there is no insulation group or the key is missing or not a number; the
        ' grade-6 test below then cannot match area 8.
        Dim areaKbn As Integer = 0
        If grpUnitThermal IsNot Nothing Then
            areaKbn = GetGroupIntValue(grpUnitThermal, 5, 0)
            If areaKbn <> 0 Then
                ' A zero area leaves the label with whatever text it already held.
                _areaKbnLabel.Text = areaKbn.ToString
            End If
        End If

        '========================================
        ' sheetの設定
        '========================================
        Dim currentRedraw As Boolean = _mainSheet.Redraw
        '表示更新を停止
        _mainSheet.Redraw = False
        ' The rows are rebuilt from zero and grow by one for each room, so curRow is always the
        ' last row.
        _mainSheet.MaxRows = 0
        Dim curRow As Integer = 0

        For Each room As DiagramRoom In _root.ActiveDocument.DiagramRoot.Rooms.ToValidUnitsEx


            _mainSheet.MaxRows = curRow + 1

            'タイプ名(0)
            _mainSheet(ColumnKeys.タイプ名, curRow).Text = room.PlanTypeName
            '住戸番号(1)
            _mainSheet(ColumnKeys.住戸番号, curRow).Text = room.Text
            ' SaveData needs both: it checks the room by this Text and then fetches it by the Key
            ' held in Tag.
            _mainSheet(ColumnKeys.住戸番号, curRow).Tag = room.Key
            '階(2)
            _mainSheet(ColumnKeys.階, curRow).Text = room.Floor.Text

            '部屋グループの取得
            Dim grpThermal As Group

            '断熱性能…oldmain_dat510
            grpThermal = _root.ActiveDocument.UnitThermalInsulation.FindRoom(room)
            ' ValueChanging reads this Tag to record the edited insulation group; a room without a
            ' group has no Tag here.
            If grpThermal IsNot Nothing Then _mainSheet(ColumnKeys.断熱性能_等級, curRow).Tag = grpThermal.Key
            ' With no group, or a value that is not a whole number, grade is 0 and the grade cell
            ' stays blank.
            Dim grade As Integer = GetGroupIntValue(grpThermal, 1, 0)
            If grade > 0 Then
                _mainSheet(ColumnKeys.断熱性能_等級, curRow).Text = grade.ToString
            End If

            '等級7以上 or 地域区分8地域で等級6の場合
            If grade = 7 OrElse (grade = 6 AndAlso areaKbn = 8) Then
                '断熱性能入力…oldmain_dat800:Ture
                Dim fixedIN800 As Boolean = GetGroupBoolValue(grpThermal, 800, False)
                If fixedIN800 Then
                    '必要な場合の入力 UA値…oldmain_dat810:Ture
                    Dim boolIN810 As Boolean = GetGroupBoolValue(grpThermal, 810, False)
                    If boolIN810 Then
                        Dim showUA As Boolean = False
                        Dim uAValue As String = ""
                        ' A state saved earlier on the room takes priority; the group keys are
                        ' read only when the room has no insulation state yet.
                        If room.UnitThermalInsulationStates IsNot Nothing Then
                            showUA = room.UnitThermalInsulationStates.ShowUA
                            uAValue = room.UnitThermalInsulationStates.UA
                        Else
                            showUA = GetGroupBoolValue(grpThermal, 811, False)
                            uAValue = GetGroupValue(grpThermal, 812, "")
                        End If
                        '断熱性能入力 UA値…&UA表示有無　oldmain_dat811:Ture
                        If showUA Then
                            '断熱性能入力 UA値…oldmain_dat811
                            _mainSheet(ColumnKeys.断熱性能_UA表示, curRow).Value = True
                            '断熱性能入力 UA値…oldmain_dat812
                            _mainSheet(ColumnKeys.断熱性能_UA値, curRow).Text = uAValue
                        Else
                            ' Turning the display off locks only the value cell; the checkbox
                            ' stays usable, so CellNotify can enable the value again.
                            _mainSheet.SetCellInfo(ColumnKeys.断熱性能_UA値, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                        End If
                    Else
                        ' When key 810 is false, both the UA checkbox and its value are locked.
                        Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.断熱性能_UA表示, curRow, ColumnKeys.断熱性能_UA値, curRow)
                        _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                    End If
                    '必要な場合の入力 ηA値…oldmain_dat820:Ture
                    Dim boolIN820 As Boolean = GetGroupBoolValue(grpThermal, 820, False)
                    ' ηA follows the same pattern as UA, using keys 820, 821 and 822.
                    If boolIN820 Then
                        Dim showETAA As Boolean = False
                        Dim ETAAValue As String = ""
                        If room.UnitThermalInsulationStates IsNot Nothing Then
                            showETAA = room.UnitThermalInsulationStates.ShowEtaA
                            ETAAValue = room.UnitThermalInsulationStates.EtaA
                        Else
                            showETAA = GetGroupBoolValue(grpThermal, 821, False)
                            ETAAValue = GetGroupValue(grpThermal, 822, "")
                        End If
                        '断熱性能入力 ηA表示有無…～しないチェックの判断　oldmain_dat821:Ture
                        If showETAA Then
                            '断熱性能入力 ηA値…oldmain_dat822
                            _mainSheet(ColumnKeys.断熱性能_ηA表示, curRow).Value = True
                            _mainSheet(ColumnKeys.断熱性能_ηA値, curRow).Text = ETAAValue
                        Else
                            _mainSheet.SetCellInfo(ColumnKeys.断熱性能_ηA値, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                        End If
                    Else
                        Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.断熱性能_ηA表示, curRow, ColumnKeys.断熱性能_ηA値, curRow)
                        _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                    End If
                Else
                    '必要な場合の入力 UA値…oldmain_dat810:False or oldmain_dat810無し
                    '必要な場合の入力 ηA値…oldmain_dat820:False or oldmain_dat820無し
                    Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.断熱性能_UA表示, curRow, ColumnKeys.断熱性能_ηA値, curRow)
                    ' The range covers columns 4 to 7, so both the UA and ηA pairs are locked
                    ' together.
                    _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)

                End If
            Else
                '必要な場合の入力 UA値…oldmain_dat810:False or oldmain_dat810無し
                '必要な場合の入力 ηA値…oldmain_dat820:False or oldmain_dat820無し
                Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.断熱性能_UA表示, curRow, ColumnKeys.断熱性能_ηA値, curRow)
                _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
            End If

            '断熱性能情報 ブロック判断
            Dim enabledUnitThermalInsulation As Boolean = True

            ' In 変更 and 変更建設 modes, insulation stays editable only if the room's ModifyRoom lists
            ' the insulation item. In 建設 mode, it stays editable unless the group is marked not
            ' editable. Any other mode leaves it editable.
            If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 OrElse _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                Dim modifyRoom As ModifyRoom = _root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(room)
                If modifyRoom Is Nothing OrElse Not modifyRoom.ModifyItems.Contains(WorkPageKeys.住戸_温熱環境_断熱性能) Then
                    enabledUnitThermalInsulation = False
                End If
            ElseIf _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 Then
                '住戸別に変更されている場合、断熱性能情報(断熱性能入力/ηA/UA)を入力不可とする。
                If grpThermal IsNot Nothing AndAlso Not grpThermal.Editable Then
                    enabledUnitThermalInsulation = False
                End If
            End If

            If enabledUnitThermalInsulation = False Then
                ' This range starts at the grade column (3), so a locked room cannot change its
                ' grade either, whatever was enabled above.
                Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.断熱性能_等級, curRow, ColumnKeys.断熱性能_ηA値, curRow)
                _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
            End If

            '一次エネルギー…oldmain_dat52
            grpThermal = _root.ActiveDocument.UnitThermalPrimaryEnergy.FindRoom(room)
            If grpThermal IsNot Nothing Then _mainSheet(ColumnKeys.一次エネ_等級, curRow).Tag = grpThermal.Key
            grade = GetGroupIntValue(grpThermal, DocumentUnitThermalPrimaryEnergyKeys.等級, 0)
            If grade > 0 Then
                _mainSheet(ColumnKeys.一次エネ_等級, curRow).Text = grade.ToString
            End If

            '住戸_温熱環境_一次エネルギー消費量…grade存在判断
            'oldmain_dat210:true :等級飛ばない…完全隠し、注釈ラベル表示、非表示
            Dim readingHide As Boolean = False
            ' readingHide is True for grade 6 with 適用する基準_仕様基準 false, and for grades 7 and 8;
            ' only then are primary-energy inputs set up. Any other grade, including 0 when there
            ' is no group, locks columns 一次エネ_表示 to max.
            If grade = 6 Then
                Dim needWrite As Boolean = GetGroupBoolValue(grpThermal, DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準, False)
                If Not needWrite Then
                    readingHide = True
                End If
            ElseIf grade = 7 OrElse grade = 8 Then
                readingHide = True
            End If

            ' When key 適用する基準_性能基準 is false, both 一次エネ_表示 and 一次エネ_値 are locked.
            If readingHide Then

                '左：必要な場合の入力
                '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat200:true
                '一次エネルギー消費量
                Dim fixedIN200 As Boolean = GetGroupBoolValue(grpThermal, DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準, False)
                If fixedIN200 Then
                    Dim showPrimaryEnergy As Boolean = False
                    Dim primaryEnergyValue As String = ""
                    ' As with insulation, the room's saved state wins over the group values.
                    If room.UnitThermalPrimaryEnergyStates IsNot Nothing Then
                        showPrimaryEnergy = room.UnitThermalPrimaryEnergyStates.ShowPrimaryEnergy
                        primaryEnergyValue = room.UnitThermalPrimaryEnergyStates.PrimaryEnergy
                    Else
                        showPrimaryEnergy = GetGroupBoolValue(grpThermal, DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_表示, False)
                        primaryEnergyValue = GetGroupValue(grpThermal, DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_値, "")
                    End If
                    '住戸_温熱環境_一次エネルギー消費量…oldmain_dat201
                    If showPrimaryEnergy Then
                        _mainSheet(ColumnKeys.一次エネ_表示, curRow).Value = True
                        _mainSheet(ColumnKeys.一次エネ_値, curRow).Text = primaryEnergyValue
                    Else
                        _mainSheet.SetCellInfo(ColumnKeys.一次エネ_値, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                    End If
                Else
                    Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.一次エネ_表示, curRow, ColumnKeys.一次エネ_値, curRow)
                    _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                End If

                '右：住戸_温熱環境_一次エネ_太陽光発電利用
                If room.UnitThermalEvaluationStates IsNot Nothing AndAlso room.UnitThermalEvaluationStates.ShowReductionRate Then
                    '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat611:true
                    _mainSheet(ColumnKeys.一次エネ_太陽光_表示, curRow).Value = True
                    '売電分含むか
                    '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat612 -1
                    Select Case room.UnitThermalEvaluationStates.IncludesElectricitySales
                        ' Combo values are 1 for NotInclude and 2 for Include, and an empty value
                        ' stands for None. SaveData and CellNotify map them back the same way, and
                        ' only the rate cell that matches the choice is enabled.
                        Case DiagramRoom.IncludeTypes.None
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, curRow).Value() = Nothing
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)

                        Case DiagramRoom.IncludeTypes.NotInclude
                            '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat612 2
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, curRow).Value = 1
                            '自家消費削減率
                            '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat613 値
                            _mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, curRow).Text = room.UnitThermalEvaluationStates.ReductionRate
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)

                        Case DiagramRoom.IncludeTypes.Include
                            '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat612  1
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, curRow).Value = 2
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, curRow, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                            '売電分含む削減率
                            '住戸_温熱環境_一次エネ_太陽光発電利用…oldmain_dat613 値
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, curRow).Text = room.UnitThermalEvaluationStates.ReductionRate
                    End Select

                Else
                    Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.一次エネ_太陽光_売電分含むか, curRow, ColumnKeys.max, curRow)
                    _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                End If
            Else
                ' Grades that do not qualify lock every primary-energy input column from 9 to 14.
                Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.一次エネ_表示, curRow, ColumnKeys.max, curRow)
                _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
            End If

            '一次エネルギー消費量 ブロック判断
            Dim enabledUnitThermalPrimaryEnergy As Boolean = True

            ' Only 変更 mode asks ModifyRoom for the primary-energy item; 建設 mode checks Editable on
            ' the primary-energy group instead.
            If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                Dim modifyRoom As ModifyRoom = _root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(room)
                If modifyRoom Is Nothing OrElse Not modifyRoom.ModifyItems.Contains(WorkPageKeys.住戸_温熱環境_一次エネ) Then
                    enabledUnitThermalPrimaryEnergy = False
                End If
            ElseIf _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 Then
                '住戸別に変更されている場合、一次エネルギー消費量情報(一次エネルギー消費量/自家消費削減率/売電分含む削減率)を入力不可とする。
                If grpThermal IsNot Nothing AndAlso Not grpThermal.Editable Then
                    enabledUnitThermalPrimaryEnergy = False
                End If
            End If

            If enabledUnitThermalPrimaryEnergy = False Then
                ' The range starts at the primary-energy grade column (8) and runs to max.
                Dim rng1 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.一次エネ_等級, curRow, ColumnKeys.max, curRow)
                _mainSheet.SetCellInfo(rng1, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
            End If

            curRow += 1
        Next

        '========================================
        'ヘッダー色の設定
        '========================================
        Dim rng2 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.断熱性能_UA表示, 0, ColumnKeys.断熱性能_ηA値, curRow - 1)
        _mainSheet.SetCellInfo(rng2, GrapeCity.Win.ElTabelleSheet.CellInfo.BackColor, SystemColors.ControlDark)
        _mainSheet.SetCellInfo(rng2, GrapeCity.Win.ElTabelleSheet.CellInfo.ForeColor, SystemColors.HighlightText)

        Dim rng3 As New GrapeCity.Win.ElTabelleSheet.Range(ColumnKeys.一次エネ_表示, 0, ColumnKeys.max, curRow - 1)
        _mainSheet.SetCellInfo(rng3, GrapeCity.Win.ElTabelleSheet.CellInfo.BackColor, SystemColors.ControlDark)
        _mainSheet.SetCellInfo(rng3, GrapeCity.Win.ElTabelleSheet.CellInfo.ForeColor, SystemColors.HighlightText)
        '表示更新をもとの状態に戻す
        _mainSheet.Redraw = currentRedraw

        _pageInitializing = False
    End Sub

    ''' <summary>
    ''' Returns the raw stored string with no parsing; a null group or a missing key gives
    ''' defaultValue.
    ''' </summary>
    Private Function GetGroupValue(ByVal group As Group, ByVal key As Integer, Optional ByVal defaultValue As String = "") As String
        If group IsNot Nothing Then
            Dim value As String = ""
            If group.DataDictionary.TryGetValue(key, value) Then
                Return value
            End If
        End If
        Return defaultValue

    End Function

    ''' <summary>
    ''' Starts by assigning the default to the function name, so any path without an explicit Return
    ''' yields it. For example, "7" gives 7, while "abc", a missing key or a null group give
    ''' defaultValue.
    ''' </summary>
    Private Function GetGroupIntValue(ByVal group As Group, ByVal key As Integer, Optional ByVal defaultValue As Integer = 0) As Integer
        GetGroupIntValue = defaultValue
        If group IsNot Nothing Then
            Dim value As String = ""
            If group.DataDictionary.TryGetValue(key, value) Then
                Dim result As Integer = 0
                If Integer.TryParse(value, result) Then Return result
            End If
        End If
    End Function

    ''' <summary>
    ''' Boolean.TryParse accepts only "True" or "False" (case-insensitive), so a stored "1" falls
    ''' back to defaultValue.
    ''' </summary>
    Private Function GetGroupBoolValue(ByVal group As Group, ByVal key As Integer, Optional ByVal defaultValue As Boolean = False) As Boolean
        GetGroupBoolValue = defaultValue
        If group IsNot Nothing Then
            Dim value As String = ""
            If group.DataDictionary.TryGetValue(key, value) Then
                Dim result As Boolean = defaultValue
                If Boolean.TryParse(value, result) Then Return result
            End If
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the grid and retakes the snapshot, but leaves the button state and the change lists
    ''' untouched.
    ''' </summary>
    Public Overrides Sub ResetPage()
        Call SetData()

        Call SaveControlValues()
    End Sub

    ''' <summary>
    ''' Same as ResetPage, and it also enables or disables the save and cancel buttons for the
    ''' current document.
    ''' </summary>
    Public Overrides Sub RefreshPage()
        SetData()

        Call SaveControlValues()

        ResetButtonEnabled()
    End Sub

    Private Sub ResetButtonEnabled()
        ' An evaluated 新規 document is read-only on this page; IsEdited applies the same test and
        ' reports no edits.
        If _document.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.新規 And _document.Properties.Evaluated Then
            _registButton.Enabled = False
            _cancelButton.Enabled = False
        Else
            _registButton.Enabled = True
            _cancelButton.Enabled = True
        End If
    End Sub

    Public Overrides Sub WorkPageClosing()
        MyBase.WorkPageClosing()

    End Sub

    ''' <summary>
    ''' Selects the first cell only when there are rows, then focuses the sheet either way.
    ''' </summary>
    Protected Overrides Sub WorkPageFormBase_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        If _mainSheet.Rows.Count > 0 Then
            _mainSheet.ActivePosition = New GrapeCity.Win.ElTabelleSheet.Position(0, 0)
        End If
        'Sheetにフォーカス設定
        _mainSheet.Focus()
    End Sub

    ''' <summary>
    ''' Writes the grid back into each room's insulation, primary-energy and evaluation states,
    ''' which SetData reads first next time. It does not change group data. A row is skipped unless
    ''' its room number still exists and its Tag holds a room key.
    ''' </summary>
    Private Sub SaveData()
        Dim cmpStr As String = ""

        For curRow As Integer = 0 To _mainSheet.MaxRows - 1
            cmpStr = _mainSheet(ColumnKeys.住戸番号, curRow).Text
            If _root.ActiveDocument.DiagramRoot.Rooms.Contains(cmpStr) AndAlso _mainSheet(ColumnKeys.住戸番号, curRow).Tag IsNot Nothing Then

                Dim room As DiagramRoom = _root.ActiveDocument.DiagramRoot.Rooms.Item(DirectCast(_mainSheet(ColumnKeys.住戸番号, curRow).Tag, Integer))

                '----------------------------------------------
                ' 部屋ノードを開いている場合の処理
                '----------------------------------------------
                '入力可能グループ判断…false=入力不可グループする
                Dim enableGroup As Boolean = True

                ' In 変更 and 変更建設 modes, a room whose ModifyRoom lacks the insulation item keeps
                ' its stored insulation state untouched, as SetData locks its cells.
                If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 OrElse _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                    Dim modifyRoom As ModifyRoom = _root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(room)
                    If modifyRoom Is Nothing OrElse Not modifyRoom.ModifyItems.Contains(WorkPageKeys.住戸_温熱環境_断熱性能) Then
                        enableGroup = False
                    End If
                End If

                ' A new state object replaces the old one, so fields from a disabled checkbox keep
                ' the new object's initial values instead of the previous ones.
                If enableGroup Then

                    room.UnitThermalInsulationStates = New DiagramRoom.UnitThermalInsulationState

                    ' A value is stored only when its checkbox cell is enabled and checked;
                    ' otherwise the value text is not copied.
                    If Me._mainSheet(ColumnKeys.断熱性能_UA表示, curRow).Enabled Then
                        room.UnitThermalInsulationStates.ShowUA = CBool(Me._mainSheet(ColumnKeys.断熱性能_UA表示, curRow).Value)
                        If room.UnitThermalInsulationStates.ShowUA Then
                            room.UnitThermalInsulationStates.UA = Me._mainSheet(ColumnKeys.断熱性能_UA値, curRow).Text
                        End If
                    End If

                    If Me._mainSheet(ColumnKeys.断熱性能_ηA表示, curRow).Enabled Then
                        room.UnitThermalInsulationStates.ShowEtaA = CBool(Me._mainSheet(ColumnKeys.断熱性能_ηA表示, curRow).Value)
                        If room.UnitThermalInsulationStates.ShowEtaA Then
                            room.UnitThermalInsulationStates.EtaA = Me._mainSheet(ColumnKeys.断熱性能_ηA値, curRow).Text
                        End If
                    End If


                End If

                '----------------------------------------------
                ' 部屋ノードを開いている場合の処理
                '----------------------------------------------
                '入力可能グループ判断…false=入力不可グループする
                enableGroup = True

                ' For primary energy, only 変更 mode checks ModifyRoom, matching the lock rule in
                ' SetData.
                If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                    Dim modifyRoom As ModifyRoom = _root.ActiveDocument.ModifyRooms.TryCurrentRoomItem(room)
                    If modifyRoom Is Nothing OrElse Not modifyRoom.ModifyItems.Contains(WorkPageKeys.住戸_温熱環境_一次エネ) Then
                        enableGroup = False
                    End If
                End If

                If enableGroup Then
                    room.UnitThermalPrimaryEnergyStates = New DiagramRoom.UnitThermalPrimaryEnergyState

                    If Me._mainSheet(ColumnKeys.一次エネ_表示, curRow).Enabled Then
                        room.UnitThermalPrimaryEnergyStates.ShowPrimaryEnergy = CBool(Me._mainSheet(ColumnKeys.一次エネ_表示, curRow).Value)
                        If room.UnitThermalPrimaryEnergyStates.ShowPrimaryEnergy Then
                            room.UnitThermalPrimaryEnergyStates.PrimaryEnergy = Me._mainSheet(ColumnKeys.一次エネ_値, curRow).Text
                        End If
                    End If

                    ' The evaluation state is rebuilt together with the primary-energy state, so a
                    ' locked photovoltaic block saves a fresh state with no rate.
                    room.UnitThermalEvaluationStates = New DiagramRoom.UnitThermalEvaluationState
                    If Me._mainSheet(ColumnKeys.一次エネ_太陽光_表示, curRow).Enabled Then
                        room.UnitThermalEvaluationStates.ShowReductionRate = CBool(Me._mainSheet(ColumnKeys.一次エネ_太陽光_表示, curRow).Value)
                        If room.UnitThermalEvaluationStates.ShowReductionRate Then
                            Dim selectValue As Double = 0
                            ' The combo value is parsed as a number: 1 means NotInclude with the
                            ' rate from column 13, and 2 means Include with the rate from column
                            ' 14. An empty or other value sets no type and no rate.
                            If Me._mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, curRow).Value IsNot Nothing AndAlso Double.TryParse(Me._mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, curRow).Value.ToString, selectValue) Then
                                If selectValue = 1 Then
                                    room.UnitThermalEvaluationStates.IncludesElectricitySales = DiagramRoom.IncludeTypes.NotInclude
                                    room.UnitThermalEvaluationStates.ReductionRate = Me._mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, curRow).Text

                                ElseIf selectValue = 2 Then
                                    room.UnitThermalEvaluationStates.IncludesElectricitySales = DiagramRoom.IncludeTypes.Include
                                    room.UnitThermalEvaluationStates.ReductionRate = Me._mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, curRow).Text
                                End If
                            End If

                        End If

                    End If

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares the string form of the current sheet values with the snapshot taken by
    ''' SaveControlValues; any difference counts as an edit.
    ''' </summary>
    Public Overrides Function IsEdited() As Boolean
        If _document.Properties.ProjectFileMode = Belsara.DocumentObjects.ProjectFileModeKeys.新規 And _document.Properties.Evaluated Then
            Return False
        End If

        Dim objStr As String
        objStr = ConvertControlValueToObject(_mainSheet).ToString

        Return Not (objStr = _saveData)
    End Function

    Public Overrides Sub SaveControlValues()
        ' Every path that reloads or saves the grid calls this, so the snapshot always matches the
        ' last loaded or saved state.
        _saveData = ConvertControlValueToObject(_mainSheet).ToString
    End Sub

    ''' <summary>
    ''' Writes the grid into the rooms with no confirmation, no change reason and no new snapshot;
    ''' setting CancelStorePage skips it.
    ''' </summary>
    Public Overrides Sub StorePage()
        If CancelStorePage Then
            Exit Sub
        End If

        Call SaveData()
    End Sub
    Private Sub UnitThermalEvaluationReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set at Load, once the designer has created the sheet.
        _mainSheet.ProcessTabKey = True

    End Sub

    ''' <summary>
    ''' The outer panel's height is the cancel button's top minus the panel's top minus
    ''' ControlMargin. For example, with the button top at 460, the panel top at 21 and a margin of
    ''' 5, the height would be 434.
    ''' </summary>
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        If Not Initializing Then

            If _titleLabel IsNot Nothing Then _titleLabel.Width = Me.ClientSize.Width

            If _baseWorkAreaPanel IsNot Nothing Then
                _baseWorkAreaPanel.Size = New Size(Me.ClientSize.Width, _cancelButton.Top - _baseWorkAreaPanel.Top - ControlMargin)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps each value cell in step with its controlling cell, and then moves the cursor to the
    ''' next cell. The enabled state changes only when it differs from the checkbox, so a repeated
    ''' notification does not clear text a second time. The checkbox value is read from ActiveCell,
    ''' on the basis that the changed cell is the active one.
    ''' </summary>
    Private Sub _mainSheet_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelleSheet.CellNotifyEventArgs) Handles _mainSheet.CellNotify

        Select Case e.Position.Column

            Case ColumnKeys.断熱性能_UA表示

                If e.Name = GrapeCity.Win.ElTabelleSheet.CellNotifyEvents.ValueChanged Then
                    Dim booIN811 As Boolean = CBool(_mainSheet.ActiveCell.Value)
                    If _mainSheet(ColumnKeys.断熱性能_UA値, e.Position.Row).Enabled <> booIN811 Then
                        _mainSheet.SetCellInfo(ColumnKeys.断熱性能_UA値, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, booIN811)
                        If booIN811 = False Then
                            _mainSheet(ColumnKeys.断熱性能_UA値, e.Position.Row).Text = ""
                        End If
                    End If
                    _mainSheet.KeyAction(GrapeCity.Win.ElTabelleSheet.KeyAction.NextCell)
                End If

            Case ColumnKeys.断熱性能_ηA表示

                If e.Name = GrapeCity.Win.ElTabelleSheet.CellNotifyEvents.ValueChanged Then
                    Dim booIN821 As Boolean = CBool(_mainSheet.ActiveCell.Value)
                    If _mainSheet(ColumnKeys.断熱性能_ηA値, e.Position.Row).Enabled <> booIN821 Then
                        _mainSheet.SetCellInfo(ColumnKeys.断熱性能_ηA値, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, booIN821)
                        If booIN821 = False Then
                            _mainSheet(ColumnKeys.断熱性能_ηA値, e.Position.Row).Text = ""
                        End If
                    End If
                    _mainSheet.KeyAction(GrapeCity.Win.ElTabelleSheet.KeyAction.NextCell)
                End If

            Case ColumnKeys.一次エネ_表示

                If e.Name = GrapeCity.Win.ElTabelleSheet.CellNotifyEvents.ValueChanged Then
                    Dim booIN201 As Boolean = CBool(_mainSheet.ActiveCell.Value)
                    If _mainSheet(ColumnKeys.一次エネ_値, e.Position.Row).Enabled <> booIN201 Then
                        _mainSheet.SetCellInfo(ColumnKeys.一次エネ_値, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, booIN201)
                        If booIN201 = False Then
                            _mainSheet(ColumnKeys.一次エネ_値, e.Position.Row).Text = ""
                        End If
                    End If
                    _mainSheet.KeyAction(GrapeCity.Win.ElTabelleSheet.KeyAction.NextCell)
                End If

            ' Turning the photovoltaic display off clears the combo and locks and clears both
            ' rates. Turning it on with an empty combo preselects 1 (NotInclude) and enables only
            ' the self-consumption rate.
            Case ColumnKeys.一次エネ_太陽光_表示

                If e.Name = GrapeCity.Win.ElTabelleSheet.CellNotifyEvents.ValueChanged Then
                    Dim booIN611 As Boolean = CBool(_mainSheet.ActiveCell.Value)
                    If _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, e.Position.Row).Enabled <> booIN611 Then
                        _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含むか, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, booIN611)
                        If booIN611 = False Then
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, e.Position.Row).Value = Nothing
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)

                            _mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row).Text = ""

                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)

                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row).Text = ""
                        Else
                            If _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, e.Position.Row).Value Is Nothing Then
                                _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含むか, e.Position.Row).Value = 1
                                _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, True)
                            End If


                        End If
                    End If
                    _mainSheet.KeyAction(GrapeCity.Win.ElTabelleSheet.KeyAction.NextCell)
                End If

            ' Reacts to a combo pick: it maps 1 and 2 to NotInclude and Include, and maps anything
            ' else to None. It then enables the matching rate cell and clears the other one.
            Case ColumnKeys.一次エネ_太陽光_売電分含むか

                If e.Name = GrapeCity.Win.ElTabelleSheet.CellNotifyEvents.ClickComboBox Then

                    Dim selectValue1 As DiagramRoom.IncludeTypes = DiagramRoom.IncludeTypes.None
                    Dim selectValue2 As Double = 0
                    If Me._mainSheet.ActiveCell.Value IsNot Nothing AndAlso Double.TryParse(Me._mainSheet.ActiveCell.Value.ToString, selectValue2) Then
                        If selectValue2 = 1 Then
                            selectValue1 = DiagramRoom.IncludeTypes.NotInclude

                        ElseIf selectValue2 = 2 Then
                            selectValue1 = DiagramRoom.IncludeTypes.Include

                        End If

                    End If

                    Select Case selectValue1

                        Case DiagramRoom.IncludeTypes.None
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                            _mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row).Text = ""
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row).Text = ""

                        Case DiagramRoom.IncludeTypes.NotInclude
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, True)
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                            _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row).Text = ""

                        Case DiagramRoom.IncludeTypes.Include
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                            _mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row).Text = ""
                            _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, True)

                    End Select

                    _mainSheet.KeyAction(GrapeCity.Win.ElTabelleSheet.KeyAction.NextCell)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Both buttons are created in InitializeUnitForm, and ResetButtonEnabled switches them
    ''' together.
    ''' </summary>
    Private _registButton As Button = Nothing
    Private _cancelButton As Button = Nothing

    ''' <summary>
    ''' True while SetData fills the grid, so ValueChanging neither records edits nor clears cells
    ''' then.
    ''' </summary>
    Private _pageInitializing As Boolean = False

    '保存用データ
    Private _saveData As String = ""

    ''' <summary>
    ''' Hold the keys, taken from the grade-column Tags, of insulation (51) and primary-energy (52)
    ''' groups edited while a receipt number exists. ModiFyReasonInput uses them and then clears
    ''' them, and so does a cancel.
    ''' </summary>
    Private _chgGrp51List As New List(Of Integer)
    Private _chgGrp52List As New List(Of Integer)

    ''' <summary>
    ''' Records an edit only if the old and new values differ as strings, where Nothing counts as
    ''' "". The column decides the list: column 7 or lower goes to the insulation list, and anything
    ''' later goes to the primary-energy list. For example, an edit in column 13 of row 2 adds the
    ''' Tag of cell (8, 2) to _chgGrp52List. Keys of 0 or less are never added.
    ''' </summary>
    Private Sub _mainSheet_ValueChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelleSheet.ValueChangingEventArgs) Handles _mainSheet.ValueChanging

        If _pageInitializing Then Exit Sub

        If Not _document.Properties.ReceiptNumber.Length = 0 Then

            Dim v As String = If(e.Value Is Nothing, "", e.Value.ToString)

            Dim ov As String = If(e.OldValue Is Nothing, "", e.OldValue.ToString)

            If Not v = ov Then

                If e.Position.Column <= ColumnKeys.断熱性能_ηA値 Then

                    Dim key As Integer = DirectCast(_mainSheet(ColumnKeys.断熱性能_等級, e.Position.Row).Tag, Integer)

                    If Not _chgGrp51List.Contains(key) AndAlso key > 0 Then
                        _chgGrp51List.Add(key)
                    End If

                Else

                    Dim key As Integer = DirectCast(_mainSheet(ColumnKeys.一次エネ_等級, e.Position.Row).Tag, Integer)

                    If Not _chgGrp52List.Contains(key) AndAlso key > 0 Then
                        _chgGrp52List.Add(key)
                    End If

                End If
            End If

        End If

        ' Clearing the combo locks and empties both rate cells, matching the None case in
        ' CellNotify.
        Select Case e.Position.Column

            Case ColumnKeys.一次エネ_太陽光_売電分含むか

                If e.Value Is Nothing Then
                    _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                    _mainSheet(ColumnKeys.一次エネ_太陽光_自家消費削減率, e.Position.Row).Text = ""
                    _mainSheet.SetCellInfo(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row, GrapeCity.Win.ElTabelleSheet.CellInfo.Enabled, False)
                    _mainSheet(ColumnKeys.一次エネ_太陽光_売電分含む削減率, e.Position.Row).Text = ""

                    _mainSheet.KeyAction(GrapeCity.Win.ElTabelleSheet.KeyAction.NextCell)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' The empty body makes mouse entry over the work area do nothing on this page.
    ''' </summary>
    Protected Overrides Sub WorkAreaMouseEnterEvent(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Uses the sheet's left offset as the margin on the right and at the bottom. For example, a
    ''' 800×400 panel with the sheet at (10, 30) gives a sheet of 780×360.
    ''' </summary>
    Private Sub _workAreaPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        _mainSheet.Size = New Size(_baseWorkAreaPanel.Width - _mainSheet.Left * 2, _baseWorkAreaPanel.Height - _mainSheet.Top - _mainSheet.Left)
    End Sub
End Class
