' Implements the dialog that starts a change-design evaluation application, in either an
' all-dwellings mode or a selected-dwellings mode. In all-dwellings mode, the upper issue number
' comes from separate text boxes and the lower numbers come from a start/end pair. In
' selected-dwellings mode, the user first enters a dwelling count, which sizes a grid of dwelling
' numbers and upper and lower issue numbers. Grid row 0 holds the shared upper issue number, which
' is copied down to the other rows. On confirmation, the OK handler validates the chosen mode,
' adds one ModifyRoom per dwelling to the active document and writes the range settings to
' ApplicationChangeOutline.
Imports Belsara
Imports Belsara.DocumentObjects
Imports GrapeCity.Win.ElTabelleSheet
Imports Belsara.DialogObjects
Imports Belsara.Utilitys

''' <summary>
''' [ダイアログオブジェクト] - 変更設計評価申請開始ダイアログ
''' </summary>
Public Class ModifyStartupDialog
    Inherits DialogBase

    ''' <summary>
    ''' 列名定義
    ''' </summary>
    Private Enum ColumnKeys As Integer
        ''' <summary>
        ''' Column indexes of the entry grid. The values are passed straight to Range and Position
        ''' as column numbers, so their order must match the grid's column layout.
        ''' </summary>
        None = -1
        ''' <summary>
        ''' 住戸番号
        ''' </summary>
        住戸番号 = 0
        ''' <summary>
        ''' 交付番号上
        ''' </summary>
        交付番号_High = 1
        ''' <summary>
        ''' 交付番号下
        ''' </summary>
        交付番号_Low = 2
    End Enum

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()

        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        ''これより下の行に初期化処理を追加してください。
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Builds the dialog for a document. The layout branch and issueNumberCreation both depend on
    ''' _isOver220220, so it is set first.
    ''' </summary>
    Public Sub New(root As Root)
        MyBase.New(root)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        ''これより下の行に初期化処理を追加してください。
        InitializeComponent()

        '(全住戸数 *戸)
        _roomCountInformationLabel.Text = _roomCountInformationLabel.Text.Replace("*", root.ActiveDocument.ApplicationBuilding.GetIntValue(DocumentApplicationBuildingKeys.評価対象戸数).ToString())

        ' The organiser number box is hidden, and its KeyDown handling has no Select Case branch,
        ' so it never moves focus.
        root.SetHelpTopic(Me, HelpTopicIDs.変更設計評価申請データの作成)

        _evaluationOganizerNumberTextBox.Visible = False

        _isOver220220 = root.ActiveDocument.Properties.TimingOfApplication >= DevelopmentLawImplementationTiming.LawVersion220220

        ' Only the 220220 layout shows the fourth issue-number box. The other layout shows a
        ' combined label in its place. The start branch box is then moved to sit just after
        ' whichever label is visible.
        If _isOver220220 Then
            _issueNumberBetweenLabel.Visible = True
            _issueNumber4.Visible = True
            _issueNumber5Label.Visible = True
            _issueNumber45Label.Visible = False
            _issueBranchFrom.Left = _issueNumber5Label.Left + _issueNumber5Label.Width + 1
        Else
            _issueNumberBetweenLabel.Visible = False
            _issueNumber4.Visible = False
            _issueNumber5Label.Visible = False
            _issueNumber45Label.Visible = True
            _issueBranchFrom.Left = _issueNumber45Label.Left + _issueNumber45Label.Width + 1
        End If
        ' Chains the remaining controls left to right from the start box, with fixed pixel gaps of
        ' 6, 6 and 2.
        _HFromTo.Left = _issueBranchFrom.Left + _issueBranchFrom.Width + 6
        _issueBranchTo.Left = _HFromTo.Left + _HFromTo.Width + 6
        _TIssue.Left = _issueBranchTo.Left + _issueBranchTo.Width + 2

        ' At this point _quantity is still 0, so the grid gets MaxRows 0 and issueNumberCreation
        ' changes nothing else.
        issueNumberCreation()

    End Sub

#End Region


    Private _quantity As Integer = 0
    Private _isOver220220 As Boolean = False
    ''' <summary>
    ''' 該当数量取り扱いプロパティ
    ''' </summary>
    Public Property Quantity() As Integer
        Set(ByVal Value As Integer)
            ' A positive count shows it with the 戸 suffix and sizes the grid to one row per
            ' dwelling. Zero or a negative count shows a dash and empties the grid.
            _quantity = Value
            If _quantity > 0 Then
                _quantityLabel.Text = _quantity.ToString() & "戸"
                _entrySheet.MaxRows = _quantity

                If _quantity > 1 Then
                    ' Clears the lock on rows 1 onward of the upper issue column.
                    ' issueNumberCreation, which runs after this setter from the input button,
                    ' locks and greys those same rows again.
                    _entrySheet.SetCellInfo(New Range(ColumnKeys.交付番号_High, 1, ColumnKeys.交付番号_High, _entrySheet.MaxRows - 1, RangeStyle.Rows), CellInfo.Lock, False)
                End If

            Else
                _quantityLabel.Text = "－"
                _entrySheet.MaxRows = 0
            End If
        End Set
        Get
            Return _quantity
        End Get
    End Property

    ''' <summary>
    ''' 交付番号作成
    ''' </summary>
    Private Sub issueNumberCreation()
        ' Rebuilds the grid for the current Quantity. The wait cursor covers the work and is reset
        ' at the end of the With block.
        With Me._entrySheet
            Me.Cursor = Cursors.WaitCursor
            .MaxRows = Me.Quantity

            Dim highIssue = ""
            ' With more than one row, the row-0 upper issue number is read and copied into every
            ' other row. Those rows are greyed and locked, so only row 0 can be edited. For
            ' example, with 3 rows, rows 1 and 2 receive row 0's text.
            If .MaxRows > 1 Then
                highIssue = _entrySheet(ColumnKeys.交付番号_High, 0).Text.Trim()

                .CellRange = New Range(ColumnKeys.交付番号_High, 1, ColumnKeys.交付番号_High, .MaxRows - 1)
                .CellBackColor = Root.AppConfig.EnvironmentColors.NonEditCellBack
                .CellLock = True

                .CellText = highIssue

                .CellRange = New Range(0, 0, .MaxColumns - 1, .MaxRows - 1)
                Dim border As New BorderLine(Color.LightGray, BorderLineStyle.Hair)
                .SetBorder(.CellRange, border, Borders.All)
            End If

            ' Row 0's upper issue cell gets a masked editor. In the 220220 layout the fourth
            ' segment is one free digit. Otherwise it is limited to 1, matching the "1" used for
            ' the hidden fourth text box in the OK handler.
            If .MaxRows > 0 Then
                Dim entry As New Editors.MaskEditor()
                If _isOver220220 Then
                    entry.Format = New Editors.MaskFormat("\D{3}-\D{2}-\D{4}-\D{1}-[2]", "", "")
                Else
                    entry.Format = New Editors.MaskFormat("\D{3}-\D{2}-\D{4}-[1]-[2]", "", "")
                End If

                .CellPosition = New Position(ColumnKeys.交付番号_High, 0)

                .CellEditor = entry

                ' Seeds row 0 with a default upper number only when the cell is still empty, so
                ' earlier input survives a later count change.
                If _entrySheet(ColumnKeys.交付番号_High, 0).Value Is Nothing Then _entrySheet(ColumnKeys.交付番号_High, 0).Value = "01900000012"

            End If
            Me.Cursor = Cursors.Default
        End With
    End Sub

    ''' <summary>
    ''' 変更戸数入力ボタンクリック
    ''' </summary>
    Private Sub _inputQuantityButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _inputQuantityButton.Click

        ' The current count is offered as the default, or 1 if none is set. A cancelled or
        ' non-numeric answer fails TryParse and changes nothing.
        Dim strQuantity As String = ""
        strQuantity = InputBox("設計内容を変更する住戸数を入力してください。", "変更住戸数の入力", If(_quantity > 0, _quantity.ToString(), "1"))

        Dim iQuantity As Integer = 0
        If Integer.TryParse(strQuantity, iQuantity) Then

            ' Zero or negative counts are ignored silently. The existing count and grid stay as
            ' they are.
            If iQuantity <= 0 Then
                Exit Sub
            End If

            Dim roomQuantity As Integer = Root.ActiveDocument.ApplicationBuilding.GetIntValue(DocumentApplicationBuildingKeys.評価対象戸数)

            ' The upper limit is enforced only when the building has a positive target dwelling
            ' count. With 0, any positive count is accepted.
            If roomQuantity > 0 Then
                If iQuantity > roomQuantity Then
                    MessageBox.Show("入力された住戸数が評価対象住戸数を超えています。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' The order matters. The setter resizes the grid, then issueNumberCreation fills and
            ' locks the rows.
            Quantity = iQuantity
            _entrySheet.Enabled = True
            issueNumberCreation()
        End If
    End Sub

    ''' <summary>
    ''' 分離チェックボックスチェック変更
    ''' </summary>
    Private Sub DivisionCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _modeAttachedOptionButton.CheckedChanged, _modeAllOptionButton.CheckedChanged
        ' Each radio button raises the event on both check and uncheck, so the sender alone
        ' decides which panel is enabled.
        If sender Is _modeAllOptionButton Then
            _allPanel.Enabled = True
            _partPanel.Enabled = False
        Else
            _allPanel.Enabled = False
            _partPanel.Enabled = True
            ' The sheet stays disabled until a quantity is entered. _inputQuantityButton_Click enables it again.
            _entrySheet.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' OKボタンクリック
    ''' </summary>
    Private Sub _okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _okButton.Click
        ' Maps each validated dwelling number to its DiagramRoom. The registration loop later in
        ' this method reads rooms from it by key, so the validation pass must run first.
        Dim filterdictionary As New Dictionary(Of String, DiagramRoom)
        Dim roomList As DiagramRoom()

        '一部住戸のチェックを行う
        If _modeAttachedOptionButton.Checked Then

            '住戸数不整合チェック
            If _quantity = 0 Then
                MessageBox.Show("設計内容を変更する住戸を入力してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '住戸番号の存在チェックを行う
            For i = 0 To _entrySheet.MaxRows - 1
                ' Each row must name a dwelling that exists among the valid units of
                ' BackupDiagramRoot, matched on Text. A blank row stops with a message.
                Dim roomNumber As String = _entrySheet(ColumnKeys.住戸番号, i).Text.Trim()

                Dim wExistFlag As Boolean = False

                If roomNumber.Length = 0 Then
                    MessageBox.Show("変更対象の住戸を全て入力してください。", Application.ProductName, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                For Each room As DiagramRoom In Root.ActiveDocument.BackupDiagramRoot.Rooms.ToValidUnitsEx()

                    If room.Text = roomNumber Then
                        '住戸の重複チェックを行う
                        If filterdictionary.ContainsKey(roomNumber) Then
                            MessageBox.Show(roomNumber & vbNewLine & "住戸番号が重複しています。", Application.ProductName, _
                                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                        filterdictionary.Add(roomNumber, room)
                        wExistFlag = True
                        Exit For
                    End If

                Next

                If wExistFlag = False Then
                    MessageBox.Show(roomNumber & vbNewLine & "住戸構成図に存在しない住戸番号です。", Application.ProductName,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next

        End If

        '全住戸のチェックを行う
        If _modeAllOptionButton.Checked Then

            'チェック優先順位
            '1より右で最左 (上段初期値有りは注視対象から外す)
            Dim foc As Control = Nothing

            ' Finds the leftmost empty issue-number box, skipping the fourth box when it is
            ' hidden. That box gets focus after the message.
            If _issueNumber2.Text.Trim() = "" Then
                foc = _issueNumber2
            ElseIf _issueNumber3.Text.Trim() = "" Then
                foc = _issueNumber3
            ElseIf _issueNumber4.Visible AndAlso
                _issueNumber4.Text.Trim() = "" Then
                foc = _issueNumber4
            ElseIf _issueBranchFrom.Text.Trim() = "" Then
                foc = _issueBranchFrom
            ElseIf _issueBranchTo.Text.Trim() = "" Then
                foc = _issueBranchTo
            End If

            If foc IsNot Nothing Then
                MessageBox.Show("交付番号を入力してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                foc.Focus()
                Exit Sub
            End If


        Else
            ' 変更住戸の交付番号下が入っているかチェックする
            For i = 0 To _entrySheet.MaxRows - 1
                ' In selected-dwellings mode, every grid row needs a lower issue number. The upper
                ' one is already copied from row 0.
                Dim lowIssue As String = _entrySheet(ColumnKeys.交付番号_Low, i).Text.Trim()

                If lowIssue = "" Then
                    MessageBox.Show("交付番号を入力してください。", Application.ProductName, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    _entrySheet.Focus()
                    Exit Sub
                End If

            Next
        End If


        ' Nothing is written to the document until the user answers Yes. Answering No leaves the
        ' dialog open with its input intact.
        If MessageBox.Show("この条件で変更設計申請を開始します。" + vbNewLine + "よろしいですか?" + vbNewLine + vbNewLine + "※後から全住戸と一部住戸を切りかえたり、" + vbNewLine + "　一度登録した変更対象住戸を取り消すことはできません。" + vbNewLine + "※一部住戸の場合、変更対象住戸の追加のみ後から行えます。",
                           Application.ProductName, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then


            Dim val As String
            Dim idx As Integer
            Dim iCounter As Integer
            Dim strRangeMode As String

            '一部住戸の設定の場合、ModifyRangeに一部住戸の入力された住戸を登録する
            If _modeAttachedOptionButton.Checked Then

                '交付番号区分設定
                Root.ActiveDocument.ApplicationChangeOutline.SetValue(DocumentApplicationChangeOutlineKeys.交付番号区分, CInt(ModifyRoomRangeKeys.一部住戸).ToString())

                ' 変更住戸数の設定
                Root.ActiveDocument.ApplicationChangeOutline.SetValue(DocumentApplicationChangeOutlineKeys.変更住戸数, _quantity.ToString())

                For i = 0 To _entrySheet.MaxRows - 1

                    Dim roomNumber As String = _entrySheet(ColumnKeys.住戸番号, i).Text.Trim()

                    Dim modifyRoom As ModifyRoom = Nothing

                    ' Adds one ModifyRoom per grid row, in grid order. PreviousRoom and
                    ' ConnectedDiagramRoom are the backup dwelling. CurrentRoom is the dwelling
                    ' with the same Key in the current DiagramRoot.
                    modifyRoom = Root.ActiveDocument.ModifyRooms.Add()
                    modifyRoom.Status = ModifyRoomStatusKeys.通常
                    modifyRoom.ConnectedDiagramRoom = filterdictionary(roomNumber)
                    modifyRoom.PreviousRoom = filterdictionary(roomNumber)     'CAD修正のため追加
                    modifyRoom.CurrentRoom = Root.ActiveDocument.DiagramRoot.Rooms.Item(filterdictionary(roomNumber).Key)

                    '交付番号上の設定
                    modifyRoom.DeliveryNumber_High = _entrySheet(ColumnKeys.交付番号_High, i).Text
                    modifyRoom.DeliveryNumber_Low = _entrySheet(ColumnKeys.交付番号_Low, i).Text
                Next
            Else
                '0の場合、住棟の全住戸をセットする

                '交付番号区分設定
                Root.ActiveDocument.ApplicationChangeOutline.SetValue(DocumentApplicationChangeOutlineKeys.交付番号区分, CInt(ModifyRoomRangeKeys.全住戸).ToString())

                '※住戸構成図に追加を行った際に、住戸構成図内で枝番を自動で実施する
                idx = 0
                ' idx is the offset from the start number. iCounter stays 0 if the start box does
                ' not parse.
                iCounter = 0

                ' The branch number comes only from the start field. The end field is stored as
                ' 交付番号下終了 but does not limit the loop, so numbers run consecutively in
                ' ToValidUnitsEx order.
                Integer.TryParse(_issueBranchFrom.Text, iCounter)
                ' Every valid unit of the backup diagram receives a ModifyRoom, so the numbering
                ' follows the order ToValidUnitsEx returns.
                roomList = Root.ActiveDocument.BackupDiagramRoot.Rooms.ToValidUnitsEx()

                For Each room As DiagramRoom In roomList

                    Dim modifyRoom As ModifyRoom = Nothing

                    modifyRoom = Root.ActiveDocument.ModifyRooms.Add()

                    modifyRoom.Status = ModifyRoomStatusKeys.通常
                    modifyRoom.ConnectedDiagramRoom = room
                    modifyRoom.PreviousRoom = room     'CAD修正のため追加
                    modifyRoom.CurrentRoom = Root.ActiveDocument.DiagramRoot.Rooms.Item(room.Key)

                    '交付番号上の設定
                    val = If(_issueNumber4.Visible, _issueNumber4.Text, "1")
                    ' Builds the upper number from the boxes. For example, boxes 07 and 0123 with
                    ' the fourth box hidden give 019-07-0123-1-2.
                    modifyRoom.DeliveryNumber_High = "019-" & _issueNumber2.Text & "-" & _issueNumber3.Text & "-" & val & "-2"

                    '住戸構成図の住戸種別優先処理の影響がインポート時でるため要注意
                    '交付番号下の設定
                    modifyRoom.DeliveryNumber_Low = (iCounter + idx).ToString("00000")

                    idx += 1
                Next

            End If

            '交付番号区分&範囲の設定
            strRangeMode = If(_modeAllOptionButton.Checked, ModifyRoomRangeKeys.False, ModifyRoomRangeKeys.True).ToString()

            ' This SetValue writes the same 交付番号区分 key as the mode-specific SetValue calls above,
            ' so this value is the one left in the outline.
            Root.ActiveDocument.ApplicationChangeOutline.SetValue(DocumentApplicationChangeOutlineKeys.交付番号区分, strRangeMode)

            With Root.ActiveDocument.ApplicationChangeOutline

                '全住戸時は、各項目を入力する
                Dim delNumHigh As String = ""
                If _modeAllOptionButton.Checked Then
                    val = If(_issueNumber4.Visible, _issueNumber4.Text, "1")
                    ' The stored outline copy of the upper number ends with an extra hyphen,
                    ' unlike the per-dwelling DeliveryNumber_High built above.
                    delNumHigh = "019-" & _issueNumber2.Text & "-" & _issueNumber3.Text & "-" & val & "-2-"
                    .SetValue(DocumentApplicationChangeOutlineKeys.交付番号上, delNumHigh)
                    .SetValue(DocumentApplicationChangeOutlineKeys.交付番号下開始, _issueBranchFrom.Text.Trim())
                    .SetValue(DocumentApplicationChangeOutlineKeys.交付番号下終了, _issueBranchTo.Text.Trim())
                End If

            End With

            '変更設計申請を開始する
            Me.DialogResult = DialogResult.OK
            Me.Close()

        End If
    End Sub


    Private Sub _cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cancelButton.Click

        ' Button2 makes No the default answer, so pressing Enter does not abandon the application.
        If MessageBox.Show("変更設計申請処理を中断しますか?", Application.ProductName, MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

            '変更設計申請処理を終了する
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

        End If

    End Sub

    Private Sub _issueNumber2_LostFocus(sender As Object, e As EventArgs) Handles _issueNumber2.LostFocus
        ' The field is normalised on leaving, for example "7" becomes "07". Non-numeric text is
        ' cleared, so the empty check in _okButton_Click catches it.
        If _issueNumber2.Text = "" Then Exit Sub
        If Not IsNumeric(_issueNumber2.Text) Then
            _issueNumber2.Text = ""
        Else
            Dim i As Integer = CInt(_issueNumber2.Text)
            _issueNumber2.Text = Format(i, "00")
        End If
    End Sub

    ''' <summary>
    ''' Pads the box to four digits, so 123 becomes 0123. Non-numeric text is cleared, which makes
    ''' the OK check flag the box.
    ''' </summary>
    Private Sub _issueNumber3_LostFocus(sender As Object, e As EventArgs) Handles _issueNumber3.LostFocus
        If _issueNumber3.Text = "" Then Exit Sub
        If Not IsNumeric(_issueNumber3.Text) Then
            _issueNumber3.Text = ""
        Else
            Dim i As Integer = CInt(_issueNumber3.Text)
            _issueNumber3.Text = Format(i, "0000")
        End If
    End Sub

    ''' <summary>
    ''' Reformats the value as a plain number, so leading zeros are dropped and 05 becomes 5.
    ''' </summary>
    Private Sub _issueNumber4_LostFocus(sender As Object, e As EventArgs) Handles _issueNumber4.LostFocus
        If _issueNumber4.Text = "" Then Exit Sub
        If Not IsNumeric(_issueNumber4.Text) Then
            _issueNumber4.Text = ""
        Else
            Dim i As Integer = CInt(_issueNumber4.Text)
            _issueNumber4.Text = Format(i, "0")
        End If
    End Sub
    Private Sub FocusForNumeric(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _issueNumber3.GotFocus, _issueNumber2.GotFocus, _issueBranchFrom.GotFocus, _issueBranchTo.GotFocus, _issueNumber4.GotFocus
        ' Selects all the text on focus, so typing replaces the old value.
        DirectCast(sender, Windows.Forms.TextBox).SelectAll()
    End Sub

    Private Sub EveluationNumberText_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles _issueNumber2.KeyDown, _issueNumber3.KeyDown,
                _issueNumber4.KeyDown, _issueBranchFrom.KeyDown, _issueBranchTo.KeyDown, _evaluationOganizerNumberTextBox.KeyDown

        ' Enter moves focus forward through the issue-number boxes and Shift+Enter moves it back.
        ' The fourth box is skipped whenever it is hidden. Shift+Enter on the first box does
        ' nothing, and Enter on the end box moves to OK.
        If e.KeyCode = Windows.Forms.Keys.Enter Then

            '@override_compile_off
            Select Case True
                Case sender Is _issueNumber2
                    If e.Shift = True Then Exit Sub
                    _issueNumber3.Focus()
                Case sender Is _issueNumber3
                    If e.Shift = False Then
                        If _issueNumber4.Visible Then
                            _issueNumber4.Focus()
                        Else
                            _issueBranchFrom.Focus()
                        End If
                    Else
                        _issueNumber2.Focus()
                    End If
                Case sender Is _issueNumber4
                    If e.Shift = False Then
                        _issueBranchFrom.Focus()
                    Else
                        _issueNumber3.Focus()
                    End If
                Case sender Is _issueBranchFrom
                    If e.Shift = False Then
                        _issueBranchTo.Focus()
                    Else
                        If _issueNumber4.Visible Then
                            _issueNumber4.Focus()
                        Else
                            _issueNumber3.Focus()
                        End If
                    End If
                Case sender Is _issueBranchTo
                    If e.Shift = False Then
                        _okButton.Focus()
                    Else
                        _issueBranchFrom.Focus()
                    End If
            End Select
            '@override_compile_on
        End If

    End Sub

    ''' <summary>
    ''' 開始住戸番号妥当確認
    ''' </summary>
    Private Sub fromChecker(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueBranchFrom.LostFocus
        ' Pads the start number to five digits and fills in the end number as start plus the
        ' building's target count minus one. For example, a start of 12 with 30 dwellings gives
        ' 00012 to 00041. If the end would pass 99999, the start is cleared instead.
        If _issueBranchFrom.Text = "" Then Exit Sub
        If Not IsNumeric(_issueBranchFrom.Text) Then
            _issueBranchFrom.Text = ""
        Else
            Dim i As Integer = CInt(_issueBranchFrom.Text)
            _issueBranchFrom.Text = Format(i, "00000")

            Dim quantity As Integer = Root.ActiveDocument.ApplicationBuilding.GetIntValue(DocumentApplicationBuildingKeys.評価対象戸数)
            Dim toNum As Integer = i + quantity - 1

            If toNum > 99999 Then
                _issueBranchFrom.Text = ""
                Return
            End If

            _issueBranchTo.Text = Format(toNum, "00000")
        End If
    End Sub

    ''' <summary>
    ''' 終了住戸番号妥当確認
    ''' </summary>
    Private Sub toChecker(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueBranchTo.LostFocus
        ' Mirrors fromChecker from the end side. An end of 50 with 30 dwellings sets the start to
        ' 00021. An end of 10 gives a start of -19, which is below 1, so the end is cleared.
        If _issueBranchTo.Text = "" Then Exit Sub
        If Not IsNumeric(_issueBranchTo.Text) Then
            _issueBranchTo.Text = ""
        Else
            Dim toNum As Integer = CInt(_issueBranchTo.Text)
            _issueBranchTo.Text = Format(toNum, "00000")

            Dim quantity As Integer = Root.ActiveDocument.ApplicationBuilding.GetIntValue(DocumentApplicationBuildingKeys.評価対象戸数)
            Dim fromNum As Integer = toNum - quantity + 1
            If fromNum < 1 Then
                _issueBranchTo.Text = ""
                Return
            End If

            _issueBranchFrom.Text = Format(fromNum, "00000")
        End If
    End Sub

    Private Sub _entrySheet_ValueChanged(sender As Object, e As GrapeCity.Win.ElTabelleSheet.ValueChangedEventArgs) Handles _entrySheet.ValueChanged

        ' An edit to row 0's upper issue cell is copied to every other row. Redraw is turned off
        ' during the copy, and ValueChanging skips its row-0 prefix check while Redraw is off.
        If e.Position.Column = ColumnKeys.交付番号_High And e.Position.Row = 0 Then

            With _entrySheet
                .Redraw = False

                Dim val As String = _entrySheet(ColumnKeys.交付番号_High, 0).Text

                For i = 1 To .MaxRows - 1
                    _entrySheet(ColumnKeys.交付番号_High, i).Text = val
                Next

                .Redraw = True
            End With
        End If
    End Sub

    Private Sub _entrySheet_ValueChanging(sender As Object, e As GrapeCity.Win.ElTabelleSheet.ValueChangingEventArgs) Handles _entrySheet.ValueChanging

        ' Rejects clearing a cell to Nothing, so a value can be replaced but not removed.
        If e.Value Is Nothing Then

            e.Cancel = True

        ElseIf _entrySheet.Redraw = True Then

            If e.Position.Column = ColumnKeys.交付番号_High And e.Position.Row = 0 Then

                With _entrySheet
                    Dim val As String = e.Value.ToString()
                    ' A new row-0 upper value must be at least three characters long and start
                    ' with 019. Otherwise the change is cancelled and the old value stays.
                    If val.Length < 3 Then
                        e.Cancel = True
                        Exit Sub
                    End If

                    Dim f As String = val.Substring(0, 3)
                    If Not f = "019" Then
                        e.Cancel = True
                        Exit Sub
                    End If

                End With
            End If
        End If
    End Sub
End Class
