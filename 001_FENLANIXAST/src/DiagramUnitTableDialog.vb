' Shows one editable grid row per valid, enabled dwelling room of a DiagramRoot and writes the
' edits back to those rooms. The constructor first works out two document-level flags
' (construction mode and long-term confirmation). LoadDatas then fills the rows through LoadItem,
' which reads both flags, stores each room in its row's Tag and decides which cells are locked.
' SetRoomOrder sorts the rows through a zero-padded key column, so every later step finds a row's
' room through its Tag and never by position. SaveDatas runs from the OK button, or when the user
' closes the dialog and confirms, and calls SaveItem per row, which follows the same lock and flag
' rules LoadItem applied.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports Belsara.DialogObjects
Imports Belsara.DocumentObjects
Imports Belsara.ElTabelle
Imports System.Windows.Forms
Imports Belsara.FixedDataObjects

''' <summary>
''' Grid dialog for per-room unit data. Its columns are addressed through the SheetCols enum, whose
''' values are used directly as sheet column indexes, so the enum order must match the sheet's
''' column layout.
''' </summary>
Public Class DiagramUnitTableDialog
    Inherits DialogBase

    ''' <summary>
    ''' シート上の列
    ''' </summary>
    Protected Enum SheetCols
        タイプ名 = 0
        住戸番号
        階
        住戸の床面積
        住戸の居室面積
        申請書第四面の住戸の居室面積
        バルコニー等専用部分の面積1
        バルコニー等専用部分の面積2
        バルコニー等専用部分の面積3
        バルコニー等専用部分の面積_合計
        当該住戸への経路_共用階段
        当該住戸への経路_共用廊下
        当該住戸への経路_エレベーター
        界壁_界床の有無_界壁
        界壁_界床の有無_界床_上階
        界壁_界床の有無_界床_下階
        特定測定物質_トルエン
        特定測定物質_キシレン
        特定測定物質_ベンゼン
        特定測定物質_スチレン
        長期使用構造等面積
        メゾネット階1
        メゾネット面積1
        メゾネット階2
        メゾネット面積2
        メゾネット階3
        メゾネット面積3
        タイプ名右
        住戸番号右
        ソート順
    End Enum

    ''' <summary>
    ''' Source of the rows; it stays Nothing when the parameterless constructor is used, and every
    ''' loading and saving method dereferences it.
    ''' </summary>
    Private _diagramRoot As DiagramRoot = Nothing
    Private _isConstructionMode As Boolean = False  '建設モードかどうか
    Private _isLongTerm As Boolean = False          '長期要否を選択しているかどうか
    ''' <summary>
    ''' Set only as the constructor's last step, so the checkbox handler ignores the CheckedChanged
    ''' raised when LoadDatas assigns the checkbox's initial state.
    ''' </summary>
    Private _initialized As Boolean = False
    ''' <summary>
    ''' Pending value of the report-4 checkbox; it reaches Document.Properties only in SaveDatas,
    ''' and only while the checkbox is visible.
    ''' </summary>
    Private _inputLivingAreaReport4 As Boolean = False

#Region " コンストラクタ "
    ''' <summary>
    ''' Designer-only constructor: builds the controls but loads no data and leaves _diagramRoot as
    ''' Nothing.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

    ''' <summary>
    ''' The order matters: _diagramRoot and both mode flags must be set before LoadDatas, because
    ''' LoadItem reads them for every row. _initialized is set last.
    ''' </summary>
    Public Sub New(ByVal diagramRoot As DiagramRoot)
        MyBase.New(diagramRoot.Document.Root)
        Me.InitializeComponent()
        InitializeForm()
        _diagramRoot = diagramRoot

        ' Both 建設 and 変更建設 count as construction mode. That mode shows the four measured-substance
        ' columns and lets LoadItem fill them.
        Select Case _diagramRoot.Document.Properties.ProjectFileMode
            Case ProjectFileModeKeys.建設, ProjectFileModeKeys.変更建設
                Me._isConstructionMode = True
            Case Else
                Me._isConstructionMode = False
        End Select

        '長期使用構造等であることの確認の要否が設定されているかどうか
        If (Not Me._diagramRoot.Document Is Nothing) _
            AndAlso (Me._diagramRoot.Document.Properties.TimingOfApplication >= TimingOfApplicationKeys.After220220) _
            AndAlso Me._diagramRoot.Document.ApplicationSummary.DataDictionary.ContainsKey(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) _
           AndAlso Me._diagramRoot.Document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) Then
            '所管行政庁に申請する場合で、長期使用構造等であることの確認の要否が選択されている場合
            Me._isLongTerm = True
        End If

        ' Called only after _isConstructionMode and _isLongTerm are final. The long-term flag
        ' needs TimingOfApplication of After220220 or later, the summary key to exist, and its
        ' value to be True; a missing key leaves the flag False.
        LoadDatas()

        Me.Root.SetHelpTopic(Me, HelpTopicIDs.住戸に関する事項一覧)

        ' From here on, checkbox changes are treated as user input.
        Me._initialized = True
    End Sub
#End Region

    ''' <summary>
    ''' Loads all rows, sorts them, then applies column-wide visibility and borders. MaxRows is set
    ''' from ValidUnitAndEnabledCount, and the loop uses the same IsValidUnit/Enabled filter, so
    ''' each qualifying room gets exactly one row. With zero rooms the method returns before sorting
    ''' or column setup, so those columns and the checkbox keep their designer state.
    ''' </summary>
    Protected Sub LoadDatas()
        Dim isbeginUpdated As Boolean
        Dim rowIndex As Integer
        Dim border As GrapeCity.Win.ElTabelleSheet.BorderLine

        With _sheet
            ' The flag returned here is passed back to EndUpdate on both exit paths.
            isbeginUpdated = .BeginUpdate()
            '行数をセット
            .MaxRows = _diagramRoot.Rooms.ValidUnitAndEnabledCount
            ' Empty case: the update block is closed before the early return.
            If .MaxRows = 0 Then
                '対象となる住戸がない場合
                .EndUpdate(isbeginUpdated)
                Exit Sub
            End If
            '行の高さ
            .Rows.SetAllRowsHeight(EditManager.BaseRowHeight)
            'データの書き込み
            rowIndex = 0
            ' rowIndex advances only for loaded rooms, so before sorting, row i holds the i-th
            ' qualifying room in Rooms order.
            For Each room As DiagramRoom In _diagramRoot.Rooms
                If room.IsValidUnit AndAlso room.Enabled Then
                    LoadItem(_sheet, rowIndex, room)
                    rowIndex += 1
                End If
            Next
            '評価書モードの場合
            If _diagramRoot.Document.Properties.Evaluated Then
                ' In evaluated mode every column from 住戸の床面積 through メゾネット面積3 is disabled on all
                ' rows. The type name, room number, floor, the right-hand copies and the sort key
                ' lie outside this range and keep their state.
                .CellRange = New GrapeCity.Win.ElTabelleSheet.Range(CInt(SheetCols.住戸の床面積), 0, _
                                                                    CInt(SheetCols.メゾネット面積3), _
                                                                    .MaxRows - 1)
                .CellEnabled = False
            End If
        End With

        '初期ソート順
        SetRoomOrder(_sheet, _diagramRoot, _orderByType.Checked)

        border = New GrapeCity.Win.ElTabelleSheet.BorderLine
        With border
            .Color = Color.LightGray
            .LineStyle = GrapeCity.Win.ElTabelleSheet.BorderLineStyle.Hair
        End With
        '建設モードでない場合、建設時にのみ入力する項目を非表示とする
        For k As Integer = CInt(SheetCols.特定測定物質_トルエン) To CInt(SheetCols.特定測定物質_スチレン)
            ' The substance columns are hidden unless in construction mode and are locked in every
            ' mode. SaveItem never reads them back, so they only display values.
            _sheet.Columns(k).Hidden = Not Me._isConstructionMode
            _sheet.Columns(k).Lock = True
            _sheet.Columns(k).SetBorder(border, GrapeCity.Win.ElTabelleSheet.Borders.All)
        Next
        '列のボーダー
        For k As Integer = CInt(SheetCols.長期使用構造等面積) To CInt(SheetCols.住戸番号右)
            ' Hairline borders for the long-term, maisonette and right-hand copy columns; the sort
            ' key column is left out.
            _sheet.Columns(k).SetBorder(border, GrapeCity.Win.ElTabelleSheet.Borders.All)
        Next

        '光視7-1が未選択の場合は非表示
        If _diagramRoot.Document.EvaluationItemSelectedStates(EvaluationItemTypeKeys.光視7_1).Selected() OrElse _
           _diagramRoot.Document.CheckEvaluationItemSelected(EvaluationItemTypeKeys.光視7_1) Then
            ' The report-4 area column and its checkbox appear only when 光視7_1 is selected and the
            ' project is in 変更 mode. In every other case both are hidden, and SaveDatas then
            ' leaves the document property untouched.
            If _diagramRoot.Document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                If _diagramRoot.Document.Properties.InputLivingAreaReport4 Then
                    Me._sheet.Columns(SheetCols.申請書第四面の住戸の居室面積).Hidden = False
                Else
                    Me._sheet.Columns(SheetCols.申請書第四面の住戸の居室面積).Hidden = True
                End If
                Me._inputLivingAreaReport4CheckBox.Visible = True
                ' Assigning Checked raises CheckedChanged, which does nothing yet because
                ' _initialized is still False.
                Me._inputLivingAreaReport4CheckBox.Checked = Me._diagramRoot.Document.Properties.InputLivingAreaReport4
                Me._inputLivingAreaReport4 = Me._diagramRoot.Document.Properties.InputLivingAreaReport4
            Else
                Me._sheet.Columns(SheetCols.申請書第四面の住戸の居室面積).Hidden = True
                Me._inputLivingAreaReport4CheckBox.Visible = False
            End If
        Else
            Me._sheet.Columns(SheetCols.申請書第四面の住戸の居室面積).Hidden = True
            Me._inputLivingAreaReport4CheckBox.Visible = False
        End If

        ' Closes the update block opened at the start, which also covers the column setup above.
        _sheet.EndUpdate(isbeginUpdated)
    End Sub

    ''' <summary>
    ''' Fills one row from a room and sets its lock state. ValueChanged is detached while cells are
    ''' written, so loading the balcony cells does not trigger the recalculation of the total; the
    ''' total comes straight from room.TotalBalconyArea. The handler is removed before it is added
    ''' again, so repeated calls leave a single subscription.
    ''' </summary>
    Protected Sub LoadItem(ByVal sheet As GrapeCity.Win.ElTabelleSheet.Sheet, ByVal row As Integer, ByVal room As DiagramRoom)
        Dim isBeginUpdated As Boolean
        Dim is光視7_1Selected As Boolean
        Dim border As GrapeCity.Win.ElTabelleSheet.BorderLine

        RemoveHandler sheet.ValueChanged, AddressOf _sheet_ValueChanged
        isBeginUpdated = sheet.BeginUpdate()

        ' The Tag is how SaveDatas, SetRoomOrder and the checkbox handler find the room after
        ' sorting has moved rows.
        sheet.Rows(row).Tag = room

        'タイプ名
        sheet(CInt(SheetCols.タイプ名), row).Text = room.PlanTypeName
        '住戸番号
        sheet(CInt(SheetCols.住戸番号), row).Text = room.Text
        '階
        sheet(CInt(SheetCols.階), row).Text = room.Floor.Text
        '住戸の床面積
        sheet(CInt(SheetCols.住戸の床面積), row).Text = room.UnitFloorArea

        '住戸の居室面積
        If (room.LivingRoomArea = "") OrElse (room.LivingRoomArea = "0" AndAlso room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.光視7_1).Selected) Then
            '明細の居室面積が空白の場合は、光視環境で入力された居室面積の合計を設定する
            Dim livingRoomArea As Decimal
            ' Runs when the room's own area is empty, or is "0" while 光視7_1 is selected. The value
            ' is then derived from the first light-environment group whose UnitList contains this
            ' room. If there is no such group, if the group's document has no
            ' UnitLightEnvironment, or if the sum is not positive, nothing is written and the room
            ' keeps its value.
            If Not Me.Root.ActiveDocument.UnitLightEnvironment Is Nothing Then
                For Each group As Group In Me.Root.ActiveDocument.UnitLightEnvironment.Groups
                    If group.UnitList.Contains(room) Then
                        If group.Document.UnitLightEnvironment Is Nothing Then
                            Exit For
                        Else
                            group.Activate()
                            livingRoomArea = 0
                            Dim key As Integer
                            Dim str As String
                            ' Sums the 居室面積 entries for indexes 0 to 12 and skips non-numeric
                            ' ones. Example: "12.5", "8" and eleven blanks give 20.5.
                            For i As Integer = 0 To 12
                                key = group.Document.UnitLightEnvironment.GetDataKey(i, DocumentUnitLightEnvironmentKeys.居室面積)
                                str = group.Document.UnitLightEnvironment.GetValue(key)
                                If IsNumeric(str) Then
                                    livingRoomArea += CDec(str)
                                End If
                            Next
                            If livingRoomArea <= 0 Then
                                Exit For
                            End If
                            For Each _room As DiagramRoom In group.UnitList
                                If _room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.光視7_1).Selected Then
                                    ' Writes the sum, for example "20.5", into every room of the
                                    ' group with 光視7_1 selected, not only this one. It changes the
                                    ' model directly during loading, so the new value stays even
                                    ' if the dialog is closed without saving.
                                    _room.LivingRoomArea = CStr(livingRoomArea)
                                End If
                            Next
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        ' Shows either the stored value or the freshly derived sum.
        sheet(CInt(SheetCols.住戸の居室面積), row).Text = room.LivingRoomArea
        border = New GrapeCity.Win.ElTabelleSheet.BorderLine
        With border
            .LineStyle = GrapeCity.Win.ElTabelleSheet.BorderLineStyle.Hair
            .Color = Color.LightGray
        End With
        sheet(CInt(SheetCols.住戸の居室面積), row).SetBorder(border, GrapeCity.Win.ElTabelleSheet.Borders.All)
        is光視7_1Selected = room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.光視7_1).Selected()
        ' Rooms with 光視7_1 selected get a locked, tinted cell. SaveItem skips locked cells, so the
        ' derived area is not overwritten from the grid.
        sheet(CInt(SheetCols.住戸の居室面積), row).Lock = is光視7_1Selected
        sheet(CInt(SheetCols.住戸の居室面積), row).BackColor = If(is光視7_1Selected, ERIASTConstants.LockedCellColor, SystemColors.Window)
        '申請書第四面の住戸の居室面積
        sheet(CInt(SheetCols.申請書第四面の住戸の居室面積), row).Text = room.LivingRoomAreaReport4
        'バルコニー等専用部分の面積1
        sheet(CInt(SheetCols.バルコニー等専用部分の面積1), row).Text = room.BalconyAreas(DiagramRoom.BalconyAreaTypes.a)
        'バルコニー等専用部分の面積2
        sheet(CInt(SheetCols.バルコニー等専用部分の面積2), row).Text = room.BalconyAreas(DiagramRoom.BalconyAreaTypes.b)
        'バルコニー等専用部分の面積3
        sheet(CInt(SheetCols.バルコニー等専用部分の面積3), row).Text = room.BalconyAreas(DiagramRoom.BalconyAreaTypes.c)
        'バルコニー等専用部分の面積_合計
        sheet(CInt(SheetCols.バルコニー等専用部分の面積_合計), row).Text = room.TotalBalconyArea
        '当該住戸への経路_共用階段
        Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.当該住戸への経路_共用階段), row), room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_共用階段))
        '当該住戸への経路_共用廊下
        Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.当該住戸への経路_共用廊下), row), room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_共用廊下))
        '当該住戸への経路_エレベーター
        Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.当該住戸への経路_エレベーター), row), room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_エレベーター))
        '界壁_界床の有無_界壁
        Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.界壁_界床の有無_界壁), row), room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界壁))
        '界壁_界床の有無_界床_上階
        Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.界壁_界床の有無_界床_上階), row), room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界床_上階))
        '界壁_界床の有無_界床_下階
        Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.界壁_界床の有無_界床_下階), row), room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界床_下階))

        '特定測定物質(建設時にのみ入力する項目なので、建設モードでないときは各セルをロックし、値は設定しない)
        Dim flg As Boolean    '空気6-3の選択状態
        ' Outside construction mode these cells get no values and rely on the column-level hide
        ' and lock from LoadDatas.
        If _isConstructionMode Then
            flg = False
            ' Contains is checked before indexing, so a room without an 空気6_3 entry is treated as
            ' not selected.
            If room.EvaluationItemSelectedStates.Contains(EvaluationItemTypeKeys.空気6_3) Then
                flg = room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.空気6_3).Selected()
            End If
            ' Selects this row's four substance cells; the following CellBackColor, CellEditor and
            ' CellValue assignments apply to this range.
            sheet.CellRange = New GrapeCity.Win.ElTabelleSheet.Range(CInt(SheetCols.特定測定物質_トルエン), row, CInt(SheetCols.特定測定物質_スチレン), row)
            If flg Then
                '空気6-3の選択されている場合
                '特定測定物質_トルエン
                Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.特定測定物質_トルエン), row), If(flg, room.SpecificMaterials(DiagramRoom.SpecificMaterialTypes.トルエン), False))
                '特定測定物質_キシレン
                Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.特定測定物質_キシレン), row), If(flg, room.SpecificMaterials(DiagramRoom.SpecificMaterialTypes.キシレン), False))
                '特定測定物質_ベンゼン
                Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.特定測定物質_ベンゼン), row), If(flg, room.SpecificMaterials(DiagramRoom.SpecificMaterialTypes.エチルベンゼン), False))
                '特定測定物質_スチレン
                Belsara.ElTabelle.ElTabelleTools.SetCellCheckBoxValue(sheet(CInt(SheetCols.特定測定物質_スチレン), row), If(flg, room.SpecificMaterials(DiagramRoom.SpecificMaterialTypes.スチレン), False))
                'ロック
                sheet.CellBackColor = ERIASTConstants.LockedCellColor
            Else
                '空気6-3が選択されていない場合
                'ロック
                sheet.CellEditor = New GrapeCity.Win.ElTabelleSheet.Editors.TextEditor() 'フラグ外しのために入れる必要あり
                ' The replacement text editor lets this clear the checkbox state, leaving an empty
                ' grey cell.
                sheet.CellValue = ""
                sheet.CellBackColor = System.Drawing.SystemColors.Control
            End If
        End If

        '長期項目の初期表示
        Dim isLongTerm As Boolean = Me._isLongTerm
        ' A row is long-term only when the document flag is set and the room itself has 長期要否
        ' selected. SaveItem applies the same pair of conditions.
        If isLongTerm AndAlso Not room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.長期要否).Selected Then
            isLongTerm = False
        End If
        ' The note text depends only on the document, so every row sets the same text. With
        ' TimingOfApplication at After221001 or later it shows the certification wording.
        If Me._isLongTerm Then
            If Me._diagramRoot.Document.Properties.TimingOfApplication >= TimingOfApplicationKeys.After221001 Then
                Me.LabelLongTermInputAreaExplanation.Text = "※2 認定申請書に記載する各階床面積となります（必要に応じて入力してください）"
            Else
                Me.LabelLongTermInputAreaExplanation.Text = "※2 長期優良住宅の規模基準における床面積を入力してください。（評価書に転記される面積になります）"
            End If
        End If
        ' In long-term rows the editable cells depend on the unit kind. A maisonette unit has its
        ' single long-term area locked and greyed and its three floor/area pairs open. Other units
        ' are the reverse: one open area cell and six locked, greyed maisonette cells. Locked
        ' cells receive no text.
        If isLongTerm Then
            '長期使用構造等面積の行を編集可能とする
            sheet(CInt(SheetCols.長期使用構造等面積), row).Lock = room.IsMaisonetteUnit()
            If room.IsMaisonetteUnit() Then
                sheet(CInt(SheetCols.長期使用構造等面積), row).BackColor = SystemColors.Control
            Else
                sheet(CInt(SheetCols.長期使用構造等面積), row).Text = room.LongTermArea
            End If
            sheet(CInt(SheetCols.メゾネット階1), row).Lock = Not room.IsMaisonetteUnit()
            sheet(CInt(SheetCols.メゾネット面積1), row).Lock = Not room.IsMaisonetteUnit()
            sheet(CInt(SheetCols.メゾネット階2), row).Lock = Not room.IsMaisonetteUnit()
            sheet(CInt(SheetCols.メゾネット面積2), row).Lock = Not room.IsMaisonetteUnit()
            sheet(CInt(SheetCols.メゾネット階3), row).Lock = Not room.IsMaisonetteUnit()
            sheet(CInt(SheetCols.メゾネット面積3), row).Lock = Not room.IsMaisonetteUnit()
            If Not room.IsMaisonetteUnit() Then
                sheet(CInt(SheetCols.メゾネット階1), row).BackColor = SystemColors.Control
                sheet(CInt(SheetCols.メゾネット面積1), row).BackColor = SystemColors.Control
                sheet(CInt(SheetCols.メゾネット階2), row).BackColor = SystemColors.Control
                sheet(CInt(SheetCols.メゾネット面積2), row).BackColor = SystemColors.Control
                sheet(CInt(SheetCols.メゾネット階3), row).BackColor = SystemColors.Control
                sheet(CInt(SheetCols.メゾネット面積3), row).BackColor = SystemColors.Control
            Else
                sheet(CInt(SheetCols.メゾネット階1), row).Text = room.MaisonetteFloors(DiagramRoom.MaisonetteTypes.a)
                sheet(CInt(SheetCols.メゾネット面積1), row).Text = room.MaisonetteAreas(DiagramRoom.MaisonetteTypes.a)
                sheet(CInt(SheetCols.メゾネット階2), row).Text = room.MaisonetteFloors(DiagramRoom.MaisonetteTypes.b)
                sheet(CInt(SheetCols.メゾネット面積2), row).Text = room.MaisonetteAreas(DiagramRoom.MaisonetteTypes.b)
                sheet(CInt(SheetCols.メゾネット階3), row).Text = room.MaisonetteFloors(DiagramRoom.MaisonetteTypes.c)
                sheet(CInt(SheetCols.メゾネット面積3), row).Text = room.MaisonetteAreas(DiagramRoom.MaisonetteTypes.c)
            End If
        Else
            '長期使用構造等面積の行をロックする
            sheet.CellRange = New GrapeCity.Win.ElTabelleSheet.Range(CInt(SheetCols.長期使用構造等面積), row, CInt(SheetCols.メゾネット面積3), row)
            ' Rows that are not long-term get the whole span from 長期使用構造等面積 to メゾネット面積3 greyed,
            ' locked and empty, and SaveItem does not read it back.
            sheet.CellBackColor = SystemColors.Control
            sheet.CellLock = True
        End If

        'タイプ名(右側)
        sheet(CInt(SheetCols.タイプ名右), row).Text = sheet(CInt(SheetCols.タイプ名), row).Text
        '住戸番号(右側)
        sheet(CInt(SheetCols.住戸番号右), row).Text = sheet(CInt(SheetCols.住戸番号), row).Text

        ' The right-hand copies above repeat the cells already set, so they must stay after the
        ' type name and room number are written.
        sheet.EndUpdate(isBeginUpdated)

        ' Reattached only after the update is closed.
        AddHandler sheet.ValueChanged, AddressOf _sheet_ValueChanged
    End Sub

    Private Sub _okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _okButton.Click
        ' Only saves; the result and closing of the dialog are handled elsewhere.
        Me.SaveDatas()
    End Sub

    ''' <summary>
    ''' Each row's room comes from its Tag, so saving works whatever the current sort order. With
    ''' zero rows the loop does nothing. The checkbox value is committed only while the checkbox is
    ''' visible, that is, in 変更 mode with 光視7_1 selected.
    ''' </summary>
    Protected Sub SaveDatas()
        With _sheet
            For i As Integer = 0 To .MaxRows - 1
                SaveItem(_sheet, i, CType(_sheet.Rows(i).Tag, DiagramRoom))
            Next
        End With
        '申請書第四面の住戸の居室面積を入力する場合のみ設定する
        If Me._inputLivingAreaReport4CheckBox.Visible Then
            Me._diagramRoot.Document.Properties.InputLivingAreaReport4 = Me._inputLivingAreaReport4
        End If
    End Sub

    ''' <summary>
    ''' Copies the editable cells back into the room. The type name, room number, floor and balcony
    ''' total are not written, because the first three are display only and the total is derived by
    ''' the room. The report-4 area is written back even while its column is hidden.
    ''' </summary>
    Protected Sub SaveItem(ByVal sheet As GrapeCity.Win.ElTabelleSheet.Sheet, ByVal row As Integer, ByVal room As DiagramRoom)
        '住戸の床面積
        room.UnitFloorArea = sheet(CInt(SheetCols.住戸の床面積), row).Text
        '住戸の居室面積
        If Not sheet(CInt(SheetCols.住戸の居室面積), row).Lock Then
            ' Locked means the value was derived from the light environment in LoadItem and is
            ' already stored in the room.
            room.LivingRoomArea = sheet(CInt(SheetCols.住戸の居室面積), row).Text
        End If
        '申請書第四面の住戸の居室面積
        room.LivingRoomAreaReport4 = sheet(CInt(SheetCols.申請書第四面の住戸の居室面積), row).Text
        'バルコニー等専用部分の面積1
        room.BalconyAreas(DiagramRoom.BalconyAreaTypes.a) = sheet(CInt(SheetCols.バルコニー等専用部分の面積1), row).Text
        'バルコニー等専用部分の面積2
        room.BalconyAreas(DiagramRoom.BalconyAreaTypes.b) = sheet(CInt(SheetCols.バルコニー等専用部分の面積2), row).Text
        'バルコニー等専用部分の面積3
        room.BalconyAreas(DiagramRoom.BalconyAreaTypes.c) = sheet(CInt(SheetCols.バルコニー等専用部分の面積3), row).Text

        '当該住戸への経路_共用階段
        room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_共用階段) = Belsara.ElTabelle.ElTabelleTools.GetCellCheckBoxStatus(sheet(CInt(SheetCols.当該住戸への経路_共用階段), row))
        '当該住戸への経路_共用廊下
        room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_共用廊下) = Belsara.ElTabelle.ElTabelleTools.GetCellCheckBoxStatus(sheet(CInt(SheetCols.当該住戸への経路_共用廊下), row))
        '当該住戸への経路_エレベーター
        room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_エレベーター) = Belsara.ElTabelle.ElTabelleTools.GetCellCheckBoxStatus(sheet(CInt(SheetCols.当該住戸への経路_エレベーター), row))
        '界壁_界床の有無_界壁
        room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界壁) = Belsara.ElTabelle.ElTabelleTools.GetCellCheckBoxStatus(sheet(CInt(SheetCols.界壁_界床の有無_界壁), row))
        '界壁_界床の有無_界床_上階
        room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界床_上階) = Belsara.ElTabelle.ElTabelleTools.GetCellCheckBoxStatus(sheet(CInt(SheetCols.界壁_界床の有無_界床_上階), row))
        '界壁_界床の有無_界床_下階
        room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界床_下階) = Belsara.ElTabelle.ElTabelleTools.GetCellCheckBoxStatus(sheet(CInt(SheetCols.界壁_界床の有無_界床_下階), row))

        ' Long-term and maisonette cells are written back only for rows whose cells LoadItem
        ' opened: the document-level flag is set and the room itself has 長期要否 selected.
        If Me._isLongTerm AndAlso room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.長期要否).Selected Then    '所管行政庁に提出する場合で、長期使用構造等であることの確認の要否が選択されている場合のみ入力データを保存する
            ' These cells were opened by LoadItem under the same condition, so other rows keep
            ' their stored long-term and maisonette values.
            room.LongTermArea = sheet(CInt(SheetCols.長期使用構造等面積), row).Text
            room.MaisonetteFloors(DiagramRoom.MaisonetteTypes.a) = sheet(CInt(SheetCols.メゾネット階1), row).Text
            room.MaisonetteAreas(DiagramRoom.MaisonetteTypes.a) = sheet(CInt(SheetCols.メゾネット面積1), row).Text
            room.MaisonetteFloors(DiagramRoom.MaisonetteTypes.b) = sheet(CInt(SheetCols.メゾネット階2), row).Text
            room.MaisonetteAreas(DiagramRoom.MaisonetteTypes.b) = sheet(CInt(SheetCols.メゾネット面積2), row).Text
            room.MaisonetteFloors(DiagramRoom.MaisonetteTypes.c) = sheet(CInt(SheetCols.メゾネット階3), row).Text
            room.MaisonetteAreas(DiagramRoom.MaisonetteTypes.c) = sheet(CInt(SheetCols.メゾネット面積3), row).Text
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the balcony total when any of the three balcony cells changes; other columns are
    ''' ignored.
    ''' </summary>
    Private Sub _sheet_ValueChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelleSheet.ValueChangedEventArgs)
        Dim sheet As GrapeCity.Win.ElTabelleSheet.Sheet = CType(sender, GrapeCity.Win.ElTabelleSheet.Sheet)
        Dim col As Integer = e.Position.Column
        Dim row As Integer = e.Position.Row
        Dim room As DiagramRoom

        Select Case col
            Case CInt(SheetCols.バルコニー等専用部分の面積1), CInt(SheetCols.バルコニー等専用部分の面積2), CInt(SheetCols.バルコニー等専用部分の面積3)
                ' A throwaway room is used only so the total uses the same TotalBalconyArea
                ' calculation that LoadItem displays. Example: "3.5", "2" and "" give whatever
                ' that property returns for those strings.
                room = New DiagramRoom(Nothing, 0)
                room.BalconyAreas(DiagramRoom.BalconyAreaTypes.a) = sheet(CInt(SheetCols.バルコニー等専用部分の面積1), row).Text
                room.BalconyAreas(DiagramRoom.BalconyAreaTypes.b) = sheet(CInt(SheetCols.バルコニー等専用部分の面積2), row).Text
                room.BalconyAreas(DiagramRoom.BalconyAreaTypes.c) = sheet(CInt(SheetCols.バルコニー等専用部分の面積3), row).Text
                sheet(CInt(SheetCols.バルコニー等専用部分の面積_合計), row).Text = room.TotalBalconyArea
        End Select
    End Sub

    Private Sub OrderChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _orderByType.CheckedChanged, _orderByUnit.CheckedChanged
        ' Moving the selection between the two radio buttons raises CheckedChanged on both; this
        ' test sorts once, for the newly checked one.
        If CType(sender, RadioButton).Checked Then
            SetRoomOrder(_sheet, _diagramRoot, _orderByType.Checked)
        End If
    End Sub

    '各部屋のソート順を設定する
    Protected Sub SetRoomOrder(ByVal sheet As GrapeCity.Win.ElTabelleSheet.Sheet, ByVal diagramRoot As DiagramRoot, ByVal isOrderByTypeName As Boolean)
        ' Writes a zero-padded sequence number into the ソート順 column for each row, following the
        ' chosen room order, then sorts by that column. A Nothing root leaves the sheet as it is.
        If Not (diagramRoot Is Nothing) Then
            Dim rooms As IEnumerable(Of DiagramRoom) = Nothing
            If isOrderByTypeName Then
                rooms = diagramRoot.Rooms.ToOrderByTypeNameItems()
            Else
                rooms = diagramRoot.Rooms.ToOrderItems()
            End If

            Dim n As Integer = 0
            Dim size As Integer = 1
            Dim m As Integer = sheet.MaxRows

            ' The key width is the digit count of MaxRows, so padded keys sort as text in numeric
            ' order. Example: 125 rows gives 125 → 12 → 1, size 3, keys "000" to "124". With 10
            ' rows the keys are "00" to "09".
            Do While m >= 10
                size += 1
                m = m \ 10
            Loop

            ' Rooms with no row on the sheet (not valid or not enabled) match no Tag and use up no
            ' number, so the keys stay contiguous.
            For Each room As DiagramRoom In rooms
                For i As Integer = 0 To sheet.MaxRows - 1
                    If sheet.Rows(i).Tag Is room Then
                        ' New String("0"c, size) builds a custom format such as "000" that pads n
                        ' with leading zeros.
                        sheet(CInt(SheetCols.ソート順), i).Value = n.ToString(New String("0"c, size))
                        n += 1
                        Exit For
                    End If
                Next
            Next

            Dim firstSortItem As New GrapeCity.Win.ElTabelleSheet.SortItem(CInt(SheetCols.ソート順), False, GrapeCity.Win.ElTabelleSheet.SortOrder.Ascending)
            Dim sortItems() As GrapeCity.Win.ElTabelleSheet.SortItem = New GrapeCity.Win.ElTabelleSheet.SortItem(0) {} '構造体なので要素を１つ持った配列でインスタンス化しておく
            sortItems(0) = firstSortItem

            ' After sorting, other methods locate rooms through each row's Tag, never through its
            ' position.
            sheet.Sort(sortItems)
        End If
    End Sub


    Private Sub DiagramUnitTableDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a user close prompts. Yes saves and No discards; the close is never cancelled.
        If e.CloseReason = CloseReason.UserClosing Then
            If MessageBox.Show("入力した内容を保存しますか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                Me.SaveDatas()
            End If
        End If
    End Sub

    '申請書第四面の住戸の居室面積の を変更するがチェンジされた時点で状態を管理する
    Private Sub CheckBox_InputLivingAreaReport4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _inputLivingAreaReport4CheckBox.CheckedChanged
        ' Ignores the CheckedChanged raised by LoadDatas while the dialog is still loading.
        If Not Me._initialized Then
            Exit Sub
        End If

        ' Kept pending until SaveDatas commits it to the document.
        Me._inputLivingAreaReport4 = Me._inputLivingAreaReport4CheckBox.Checked
        If Me._inputLivingAreaReport4CheckBox.Checked Then
            ' Checking the box shows the column and refills it from each room's current
            ' LivingRoomArea, overwriting anything typed there.
            Me._sheet.Columns(SheetCols.申請書第四面の住戸の居室面積).Hidden = False
            Dim rowCnt As Integer = 0
            '対象となる住戸が存在する場合(_sheet.MaxRowsで良いはずだが、稀に_sheet.MaxRowsと実際のrowCntがずれるケースがあった。submitnum:37048)
            For Each room In Me._diagramRoot.Rooms
                ' The row count is rebuilt with LoadDatas' filter instead of being read from
                ' MaxRows.
                If room.IsValidUnit AndAlso room.Enabled Then
                    rowCnt += 1
                End If
            Next

            '_diagramRoot.Rooms.countで良いはずだが、稀にrowCntとIDとの紐付きがずれるケースが確認されているため、ループ内でも対象住戸を再検索する(submitnum:37048)
            For rowIndex As Integer = 0 To rowCnt - 1
                ' Each row's room is found again by Tag identity. A row whose Tag matches no room
                ' keeps its cell unchanged.
                For Each room In Me._diagramRoot.Rooms
                    If Me._sheet.Rows(rowIndex).Tag Is room Then
                        Me._sheet(CInt(SheetCols.申請書第四面の住戸の居室面積), rowIndex).Text = room.LivingRoomArea
                        Me._sheet(CInt(SheetCols.申請書第四面の住戸の居室面積), rowIndex).AlignHorizontal = GrapeCity.Win.ElTabelleSheet.AlignHorizontal.Right
                        Exit For
                    End If
                Next
            Next
        Else
            ' Unchecking only hides the column; its values remain, and SaveItem still writes them
            ' back to the rooms.
            Me._sheet.Columns(SheetCols.申請書第四面の住戸の居室面積).Hidden = True
        End If
    End Sub
End Class
