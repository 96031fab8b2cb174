' A work page of the application form that edits the change outline: the issue date, the issuer,
' the issue number range of a change application, and the outline text as either four cover cells
' or 200 separate-sheet entries. The constructor lays out the issue number boxes according to the
' project's application timing. RefreshPage loads controls from the document's
' ApplicationChangeOutline and StorePage writes them back, using named keys and raw keys from 210
' upward. Switching the range to all units creates ModifyRoom entries for every valid
' backup-diagram unit that has none. The issue number range is checked against that unit count
' before container menu actions and before the per-unit issue number dialog opens.
#Region "Imports宣言"

Imports Belsara.DocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.Utilitys

#End Region

Public Class ApplicationChangeOutline
	Inherits WorkPageFormBase

	Private _issueVisible As Boolean = False
   ''' <summary>
   ''' Separate-sheet outline entries 0 to 199, mapped to document keys 210 to 409. RefreshPage
   ''' fills them when the separate sheet is selected, the separate-sheet dialog replaces them, and
   ''' StorePage writes them back.
   ''' </summary>
   Protected _entries(199) As String
   ''' <summary>
   ''' True only while the range-switch handler calls RefreshPage, so that refresh re-enables the
   ''' issue number boxes that DispAllRangeIssueNumber(True) may have disabled.
   ''' </summary>
   Protected _reload As Boolean = False

	''' <summary>
	''' Makes RefreshPage attach the container's BeforeMenuButtonClick handler only once. Without
	''' it, each refresh would add another handler and the validation would run several times per
	''' click.
	''' </summary>
	Private _firstRefreshData As Boolean = True

	Private Property IssueVisible() As Boolean
		Get
			Return _issueVisible
		End Get
		Set(ByVal value As Boolean)
			_issueVisible = value
		End Set
	End Property

   ''' <summary>
   ''' Parameterless constructor for the designer. It skips the layout, the issuer list and the help
   ''' topic set up by the other constructor.
   ''' </summary>
   Public Sub New()

		MyBase.New

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。

	End Sub

   Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)

      MyBase.New(root, containerKeyValue)

      'この呼び出しは、Windows フォーム デザイナで必要です。
      InitializeComponent()

      ' Runs after InitializeComponent because the controls it adjusts must already exist.
      InitializeControlDesignSettings(Me)

      Me.IssueVisible = False

      ' Both panels share one position, so whichever one RefreshPage shows appears in the same
      ' place.
      _partPanel.Location = _allPanel.Location

      ' A fixed default issuer is offered as the only item in the issuer combo list.
      Dim defaultBodyName As String = ""

      defaultBodyName = "サンプル評価センター"

		'------------------------
		' 2009年度改正対応
		' 20090220をレイアウト変更のタイミングとする
		_isOver220220 = (root.ActiveDocument.Properties.TimingOfApplication >= ProjectTimings._20090220)
		' Under the newer layout a fourth issue number box and its labels are shown; otherwise a
		' single combined label replaces them. The branch-from box is placed one pixel right of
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

		' Each following control is positioned relative to the previous one, so moving
		' _issueBranchFrom shifts the whole row.
		_HFromTo.Left = _issueBranchFrom.Left + _issueBranchFrom.Width + 6
		_issueBranchTo.Left = _HFromTo.Left + _HFromTo.Width + 6
		_TIssue.Left = _issueBranchTo.Left + _issueBranchTo.Width + 2

		'------------------------

      Me._issueBody.Items.Add(defaultBodyName)

      Me._root.SetHelpTopic(Me, HelpTopicIDs.変更の概要)

   End Sub

#Region "変更範囲の切り替え"

	''' <summary>
	''' One-way switch from some units to all units; the confirmation text states it cannot be
	''' undone.
	''' </summary>
	Private Sub _changeModifyRangeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _changeModifyRangeButton.Click

		Dim result As DialogResult = MessageBox.Show( _
			"変更範囲を「一部住戸」から「全住戸」へ変更してもよろしいですか?" + vbCrLf + _
			"※変更すると「一部住戸」に戻すことはできません。", _
			Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

		' The default button is Button2 (No), so pressing Enter cancels the switch.
		If result <> Windows.Forms.DialogResult.Yes Then Return

		' Saves the current page edits before the range key changes and RefreshPage reloads the
		' controls from the document.
		Me.StorePage()

		_document.ApplicationChangeOutline.SetValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分, CType(ModifyRoomRangeKeys.全住戸, Int32))

		'----------------------
		' 全住戸の変更内容をコピーする
		' 全住戸分の交付番号は不明
		' 申請フォーム上で登録してもらうことになる

		Dim cpyedMr As New ModifyRoomCollection(_document)

		' Every valid unit of the backup diagram that no existing ModifyRoom references as
		' PreviousRoom gets a new entry. For example, 30 valid units with 5 already modified
		' yields 25 new entries.
		For Each room As DiagramRoom In _document.BackupDiagramRoot.Rooms.ToValidUnitsEx

			Dim bHaveRoom As Boolean = False
			For Each mr As ModifyRoom In _document.ModifyRooms
				If Not mr.PreviousRoom Is Nothing AndAlso mr.PreviousRoom.Key = room.Key Then
					bHaveRoom = True
					Exit For
				End If
			Next

			If Not bHaveRoom Then
				' New entries go into the separate cpyedMr collection so _document.ModifyRooms is
				' not changed while the inner loop enumerates it.
				Dim copiedMr = cpyedMr.Add()
				copiedMr.Status = ModifyRoomStatusKeys.通常
				copiedMr.ConnectedDiagramRoom = room
				copiedMr.PreviousRoom = room
				' The current room is looked up in the current diagram by the same key as the
				' backup room.
				copiedMr.CurrentRoom = _document.DiagramRoot.Rooms(room.Key)

            ' When the fourth box is hidden, that segment is always "1".
            Dim issueNumber4 As String = "1"
            If _issueNumber4.Visible = True Then
               issueNumber4 = _issueNumber4.Text
            End If

				' With boxes "01" and "0011" and the fourth box hidden, this gives
				' "019-01-0011-1-2". Unlike the value StorePage saves, it has no trailing dash.
				copiedMr.DeliveryNumber_High = "019-" + _issueNumber2.Text + "-" + _issueNumber3.Text + "-" + issueNumber4 + "-2"

			End If

		Next

		For Each cpMr As ModifyRoom In cpyedMr

			Dim mr As ModifyRoom = _document.ModifyRooms.Add()
			' The lower number is cleared, so the new entries have no branch number until the
			' register button numbers them.
			mr.Import(cpMr)

         mr.DeliveryNumber_Low = ""

      Next

		' Sorted after appending so the new entries take their place in the collection's order.
		_document.ModifyRooms.Sort()

		_reload = True
		Me.RefreshPage()
		_reload = False

		'----------------------
		MessageBox.Show( _
			 "変更範囲を「全住戸」に変更しました。" + vbCrLf + _
			"まだ交付番号が確定されていませんので、交付番号の範囲を入力した後、" + vbCrLf + _
			"「交付番号の更新」ボタンをクリックしてください。", _
			Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

	End Sub

#End Region

   ''' <summary>
   ''' Copies document values into the controls; StorePage is its counterpart.
   ''' </summary>
   Public Overrides Sub RefreshPage()

      MyBase.RefreshPage() ' 基底クラス処理

		' The handler lets this page validate issue numbers before any menu button of the
		' application container acts.
		If _firstRefreshData Then

			With CType(_root.ActiveDocument.WorkPages.WorkPageContainerCollection(WorkPageContainerKeys.申請書).ContainerForm, ApplicationContainer)

				AddHandler .BeforeMenuButtonClick, AddressOf OnContainerBeforeMenuButtonClick

				_firstRefreshData = False

			End With

		End If

		Dim dcds As String

		If _document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
			_modifyInformationLabel.Text = "変更申請" & _document.Properties.ModifyCount.ToString & "回目"

			' The asterisk in the template is replaced by the building's total unit count.
			_roomCountInformationLabel.Text = "（全住戸数 * 戸）".Replace("*", _document.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.建物全体))

		ElseIf _document.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
			_modifyInformationLabel.Text = "変更建設評価" & _document.Properties.ModifyConstrunctionCount.ToString & "回目"
		End If

		With _document.ApplicationChangeOutline

         If _document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then

            ' For all units, the all panel is shown and the issue number boxes are filled. For
            ' some units, the count is shown only when positive, so with zero entries the label
            ' keeps its earlier text.
            Select Case .GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分)
               Case ModifyRoomRangeKeys.全住戸
                  _modifyRangeLabel.Text = "全住戸"
                  _allPanel.Visible = True
                  DispAllRangeIssueNumber()
                  _partPanel.Visible = False
                  _changeModifyRangeButton.Visible = False
                  _editAllIssueNumbersButton.Visible = True

               Case ModifyRoomRangeKeys.一部住戸

                  _modifyRangeLabel.Text = "一部住戸"

                  Dim quantity As Integer = _document.ModifyRooms.Quantity

                  If quantity > 0 Then
                     _quantityLabel.Text = quantity.ToString
                  End If

                  _partPanel.Visible = True
                  _changeModifyRangeButton.Visible = True
                  _editAllIssueNumbersButton.Visible = False

            End Select

            ' An empty or unparsable stored date falls back to the current time.
            dcds = .GetValue(DocumentApplicationChangeOutlineKeys.交付年月日)

            If dcds.Length > 0 AndAlso IsDate(dcds) Then
               Me._issueDate.Value = CDate(.GetValue(DocumentApplicationChangeOutlineKeys.交付年月日))
            Else
               Me._issueDate.Value = Now
            End If

            Me._issueBody.Text = .GetValue(DocumentApplicationChangeOutlineKeys.交付者)
            Me._issueBodyName.Text = .GetValue(DocumentApplicationChangeOutlineKeys.交付者代表)

            ' A non-negative result from InstrExternalStr marks the text with
            ' ExternalStrBackColor; otherwise the normal window colour is restored.
            If InstrExternalStr(Me._issueBody.Text) >= 0 Then
               Me._issueBody.BackColor = ExternalStrBackColor
            Else
               Me._issueBody.BackColor = SystemColors.Window
            End If

            If InstrExternalStr(Me._issueBodyName.Text) >= 0 Then
               Me._issueBodyName.BackColor = ExternalStrBackColor
            Else
               Me._issueBodyName.BackColor = SystemColors.Window
            End If

            ' Only the refresh after the range switch re-enables these boxes; other refreshes
            ' leave their enabled state as it was.
            If _reload Then
               Me._issueNumber2.Enabled = True
               Me._issueNumber3.Enabled = True
               Me._issueNumber4.Enabled = True
               Me._issueBranchFrom.Enabled = True
               Me._issueBranchTo.Enabled = True
            End If
         Else
            ' In other modes only the outline panel is kept. It moves to the issue-number header's
            ' position, and the group box shrinks to end 16 pixels below it.
            Me._outlinePanel.Location = Me._HIssueNumber.Location

            Dim ctl As Control
            For Each ctl In Me._updateGroupBox.Controls
               If ctl IsNot Me._outlinePanel Then
                  ctl.Visible = False
               End If
            Next

            Me._updateGroupBox.Size = New System.Drawing.Size(Me._updateGroupBox.Width, Me._outlinePanel.Bottom + 16)
            Me._updateGroupBox.Text = "変更の概要"

         End If

         ' Any other stored value leaves the radio buttons unchanged; the Load handler then
         ' defaults to the cover sheet.
         Select Case .GetIntValue(DocumentApplicationChangeOutlineKeys.変更概要区分)
				Case OutlineTypeKeys.表紙
               Me._titleSheet.Checked = True
				Case OutlineTypeKeys.別紙
               Me._separateSheet.Checked = True
         End Select

         ' Cover cells use keys 210 to 213 and separate-sheet entries use 210 to 409, so both
         ' layouts share the first four keys.
         If Me._titleSheet.Checked Then
				For c As Integer = 0 To 3
               Me._outline(0, c).Text = .GetValue(210 + c)
             Next c
         Else
            For c As Integer = 0 To 199
               _entries(c) = .GetValue(210 + c)
            Next
         End If

         ' The cover cells are coloured once their stored text is loaded above.
         If _document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
            With _outline
               For r As Integer = 0 To 3
                  If InstrExternalStr(Me._outline(0, r).Text) >= 0 Then
                     Me._outline(0, r).BackColor = ExternalStrBackColor
                  Else
                     Me._outline(0, r).BackColor = SystemColors.Window
                  End If
               Next
            End With
         End If

      End With

   End Sub

	''' <summary>
	''' Sets cancel to stop the container's menu action when the all-units issue number range is
	''' incomplete or does not match the unit count.
	''' </summary>
	Protected Overrides Sub OnContainerBeforeMenuButtonClick(ByRef cancel As Boolean)

		MyBase.OnContainerBeforeMenuButtonClick(cancel)

		Dim 住戸範囲区分 As Int32 = _document.ApplicationChangeOutline.GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分)
		' Skipped once the boxes are disabled after a dialog update, so a locked range is not
		' checked again.
		If 住戸範囲区分 = ModifyRoomRangeKeys.全住戸 AndAlso _
			_issueNumber2.Enabled And _issueNumber3.Enabled And _issueBranchFrom.Enabled And _issueBranchTo.Enabled Then

			' The fourth box is required only when it is visible.
			If _issueNumber2.Text.Trim.Length = 0 Or _
				_issueNumber3.Text.Trim.Length = 0 Or _
				(_issueNumber4.Visible And _issueNumber4.Text.Trim.Length = 0) Or _
				_issueBranchFrom.Text.Trim.Length = 0 Or _
				_issueBranchTo.Text.Trim.Length = 0 Then

				MessageBox.Show("交付番号を入力してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				cancel = True
				Exit Sub
			End If

			Dim bpfrom As Int32 = ConvertValue.ToInt(Me._issueBranchFrom.Text)
			Dim bpto As Int32 = ConvertValue.ToInt(Me._issueBranchTo.Text)

			Dim rooms As Int32
			rooms = _document.BackupDiagramRoot.Rooms.ToValidUnitsEx.Count
			' From 11 to 34 covers 34 - 11 + 1 = 24 numbers, which must equal the backup diagram's
			' valid unit count.
			If bpto - bpfrom + 1 <> rooms Then
				MessageBox.Show( _
					"入力された交付番号の範囲と変更住戸数が一致していません。" & vbCrLf & _
					"設計評価時の評価対象住戸数は" & rooms.ToString & "住戸です。", _
					Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				cancel = True
				Exit Sub
			End If

		End If

	End Sub

#Region "ページデータの保管"

   ''' <summary>
   ''' Writes control values back into ApplicationChangeOutline. Issue fields are written only in
   ''' change mode, and the range only for all units.
   ''' </summary>
   Public Overrides Sub StorePage()

      MyBase.StorePage() ' 基底クラス処理

      Dim entry As String = ""

      Dim room_range As Int32
      Dim delivery As String
		Dim number4 As String

      With _document.ApplicationChangeOutline

         If _document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then

            room_range = .GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分)

            ' The upper number is saved with a trailing dash, such as "019-01-0011-1-2-".
            ' DispAllRangeIssueNumber splits this into six parts, the last one empty.
            If room_range = ModifyRoomRangeKeys.全住戸 Then
               delivery = ""
               number4 = "1"
               If _issueNumber4.Visible = True Then
                  number4 = _issueNumber4.Text
               End If
               delivery = "019-" & Me._issueNumber2.Text & "-" & Me._issueNumber3.Text & "-" & number4 & "-2-"
               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号上, delivery)
               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号下開始, Me._issueBranchFrom.Text.Trim)
               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号下終了, Me._issueBranchTo.Text.Trim)

            End If

            ' Saved as yyyy/MM/dd so RefreshPage can read it back with IsDate and CDate.
            .SetValue(DocumentApplicationChangeOutlineKeys.交付年月日, Format(Me._issueDate.Value, "yyyy/MM/dd"))
            .SetValue(DocumentApplicationChangeOutlineKeys.交付者, Me._issueBody.Text.Trim)
            .SetValue(DocumentApplicationChangeOutlineKeys.交付者代表, Me._issueBodyName.Text.Trim)
         End If

         ' If neither radio button is checked, neither the outline type nor any outline text is
         ' written.
         If Me._titleSheet.Checked Then
            .SetValue(DocumentApplicationChangeOutlineKeys.変更概要区分, CInt(OutlineTypeKeys.表紙).ToString)
            For c As Integer = 0 To 3
               entry = Me._outline(0, c).Text
               .SetValue(210 + c, entry)
            Next c
         ElseIf Me._separateSheet.Checked Then
            .SetValue(DocumentApplicationChangeOutlineKeys.変更概要区分, CInt(OutlineTypeKeys.別紙).ToString)
            For c As Integer = 0 To 199
               .SetValue(210 + c, _entries(c))
            Next
         End If
      End With

   End Sub

   ''' <summary>
   ''' Fills the all-units issue number boxes from stored values, or clears them when the modified
   ''' units are not consecutively numbered. With isUpdate it also stores the range and locks the
   ''' boxes.
   ''' </summary>
   Private Sub DispAllRangeIssueNumber(Optional ByVal isUpdate As Boolean = False)

      With _document.ApplicationChangeOutline

         If _document.Properties.ProjectFileMode = ProjectFileModeKeys.変更 AndAlso _
            .GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分) = ModifyRoomRangeKeys.全住戸 Then

            ' When isUpdate is set, the call also rewrites or removes the stored range keys before
            ' they are read just below.
            If IsConsecutiveNumber(isUpdate) Then

					Dim issue As String = .GetValue(DocumentApplicationChangeOutlineKeys.交付番号上)
					If issue.Trim.Length > 0 Then

						' "019-01-0011-1-2-" splits into six parts (UBound 5), and parts 1 to 3
						' fill the boxes. Any other part count leaves the boxes unchanged.
						Dim ss() As String = Split(issue, "-", , CompareMethod.Binary)
						' "019-01-0011-2-" 019-01-0011-1-2-の場合
						If UBound(ss) = 5 Then
							Me._issueNumber2.Text = ss(1)
							Me._issueNumber3.Text = ss(2)
							' The fourth segment is loaded only under the newer layout, where its
							' box is visible.
							If _isOver220220 Then
								Me._issueNumber4.Text = ss(3)
							End If
						End If
					End If

					Me._issueBranchFrom.Text = .GetValue(DocumentApplicationChangeOutlineKeys.交付番号下開始)
					Me._issueBranchTo.Text = .GetValue(DocumentApplicationChangeOutlineKeys.交付番号下終了)

				Else
					Me._issueNumber2.Text = ""
					Me._issueNumber3.Text = ""
					Me._issueNumber4.Text = ""
					Me._issueBranchFrom.Text = ""
					Me._issueBranchTo.Text = ""
				End If

				' After a dialog update the boxes are locked, and OnContainerBeforeMenuButtonClick
				' then skips its checks.
				If isUpdate Then

					Me._issueNumber2.Enabled = False
					Me._issueNumber3.Enabled = False
					Me._issueNumber4.Enabled = False
					Me._issueBranchFrom.Enabled = False
					Me._issueBranchTo.Enabled = False

				End If

			End If

		End With

	End Sub

	''' <summary>
	''' Returns whether every ModifyRoom with a PreviousRoom shares the first one's upper number and
	''' has lower numbers rising by one. Lows 00011, 00012, 00014 fail at the third because 11 + 2
	''' is not 14. With no such rooms it returns True.
	''' </summary>
	Private Function IsConsecutiveNumber(Optional ByVal isUpdate As Boolean = False) As Boolean

		Dim ret As Boolean = True

      Dim issue3 As String
      Dim rf As Int32 = 0
      Dim rt As Int32
      Dim bf As Int32

      issue3 = ""

      For Each mr As ModifyRoom In _document.ModifyRooms

         If Not mr.PreviousRoom Is Nothing Then

            rt = ConvertValue.ToInt(mr.DeliveryNumber_Low)

            ' rf counts the rooms checked so far; zero marks the first, which sets the reference
            ' upper number and starting low.
            If rf = 0 Then
               issue3 = mr.DeliveryNumber_High
               bf = rt

            Else
               If issue3 <> mr.DeliveryNumber_High Then
                  ret = False
                  Exit For
               End If

               If (bf + rf <> rt) Then
                  ret = False
                  Exit For
               End If
            End If

            rf += 1

         End If

      Next

      ' When consecutive, the range keys are stored in StorePage's format; otherwise the type
      ' becomes some units and the range keys are removed.
      If isUpdate Then

         With _document.ApplicationChangeOutline

            If ret Then

               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号区分, ModifyRoomRangeKeys.全住戸.ToString)

               ' The dash is appended to match the format StorePage saves. The end is the last low
               ' read; with no rooms at all, this stores "-", "00000" and "00000".
               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号上, issue3 & "-")
               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号下開始, Format(bf, "00000"))
               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号下終了, Format(rt, "00000"))

            Else

               .SetValue(DocumentApplicationChangeOutlineKeys.交付番号区分, ModifyRoomRangeKeys.一部住戸.ToString)

               .DataDictionary.Remove(DocumentApplicationChangeOutlineKeys.交付番号上)
               .DataDictionary.Remove(DocumentApplicationChangeOutlineKeys.交付番号下開始)
               .DataDictionary.Remove(DocumentApplicationChangeOutlineKeys.交付番号下終了)

            End If

         End With

      End If

      Return ret

   End Function

#End Region

   ''' <summary>
   ''' Makes sure one outline type is selected when the document supplied none.
   ''' </summary>
   Private Sub ApplicationChangeOutline_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      If Not Me._titleSheet.Checked And Not Me._separateSheet.Checked Then Me._titleSheet.Checked = True
   End Sub

   ''' <summary>
   ''' Selecting all the text on focus lets typing replace the whole number.
   ''' </summary>
   Private Sub FocusForNumeric(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueNumber2.GotFocus, _issueNumber3.GotFocus, _issueNumber4.GotFocus, _issueBranchFrom.GotFocus, _issueBranchTo.GotFocus

      '全選択
		Dim t As TextBox = CType(sender, TextBox)
		t.SelectAll()

	End Sub

#Region "別紙/表紙"

	''' <summary>
	''' Both radio buttons raise CheckedChanged when the selection moves; the handler exits for the
	''' one being unchecked, so the work runs once.
	''' </summary>
	Private Sub separateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _titleSheet.CheckedChanged, _separateSheet.CheckedChanged

		With CType(sender, RadioButton)
			If Not .Checked Then Exit Sub
		End With

		Dim isTitleSheet As Boolean = Me._titleSheet.Checked

		Me._outline.Enabled = isTitleSheet
		Me._inputSeparateButton.Enabled = Not isTitleSheet

	End Sub

#End Region

#Region "交付番号（住戸ごと）"

	Private Sub _registIssueNumberButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _editAllIssueNumbersButton.Click, _registIssueNumberButton.Click

		If _document.ApplicationChangeOutline.GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分) = ModifyRoomRangeKeys.全住戸 Then

			Dim cancel As Boolean = False
			' Reuses the menu-button validation; a failed check returns before the dialog opens.
			Me.OnContainerBeforeMenuButtonClick(cancel)

			If cancel Then Exit Sub

			' While the boxes are editable, every ModifyRoom with a PreviousRoom is renumbered
			' from the start value in collection order. A start of 00011 gives 00011, 00012, and
			' so on. Entries without a PreviousRoom are left untouched.
			If Me._issueNumber2.Enabled And _
				Me._issueNumber3.Enabled And _
				Me._issueBranchFrom.Enabled And _
				Me._issueBranchTo.Enabled Then

				Dim bpfrom As Int32 = ConvertValue.ToInt(Me._issueBranchFrom.Text)
				Dim cnt As Int32 = 0

				For Each mr As ModifyRoom In _document.ModifyRooms

					If Not mr.PreviousRoom Is Nothing Then

                  Dim issueNumber4 As String = "1"
                  If _issueNumber4.Visible = True Then
                     issueNumber4 = _issueNumber4.Text
                  End If

						mr.DeliveryNumber_High = "019-" + _issueNumber2.Text + "-" + _issueNumber3.Text + "-" + issueNumber4 + "-2"

						mr.DeliveryNumber_Low = (bpfrom + cnt).ToString("00000")

						cnt += 1
					End If

				Next

			End If

		End If

      ' On OK the count label is refreshed and the range is recomputed, stored and locked through
      ' DispAllRangeIssueNumber(True).
      Dim dlg As New IssueNumberDialog(_root)

      With dlg
         If .ShowDialog() = Windows.Forms.DialogResult.OK Then

				Me._quantityLabel.Text = _document.ModifyRooms.Quantity.ToString

            DispAllRangeIssueNumber(True)

         End If
      End With
      dlg.Dispose()

   End Sub

#End Region

#Region "別紙"

   ''' <summary>
   ''' Edits the separate-sheet entries in a dialog; on Cancel the page keeps its current array.
   ''' </summary>
   Private Sub _inputSeparateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _inputSeparateButton.Click

      Dim dlg As New ApplicationSeparateSheet(_root)
      Dim dlgResult As DialogResult

      With dlg
			.Entries = _entries
         dlgResult = .ShowDialog()
			If dlgResult = Windows.Forms.DialogResult.Cancel Then
				.Dispose()
				Exit Sub
			Else
				_entries = .Entries
			End If

      End With
      dlg.Dispose()

   End Sub

#End Region

#Region "ロストフォーカス(except major)"

   ''' <summary>
   ''' Non-numeric text is cleared and numbers are padded to two digits, so "7" becomes "07".
   ''' </summary>
   Private Sub _issueNumber2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueNumber2.LostFocus

      If Me._issueNumber2.Text = "" Then
         Exit Sub
      End If
      If Not IsNumeric(Me._issueNumber2.Text) Then
         Me._issueNumber2.Text = ""
      Else
         Dim i as Integer = CInt(Me._issueNumber2.Text)
         Me._issueNumber2.Text = Format(i, "00")
      End If

   End Sub
   ''' <summary>
   ''' Padded to four digits, so "11" becomes "0011".
   ''' </summary>
   Private Sub _issueNumber3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueNumber3.LostFocus

      If Me._issueNumber3.Text = "" Then
         Exit Sub
      End If

      If Not IsNumeric(Me._issueNumber3.Text) Then
         Me._issueNumber3.Text = ""
      Else
         Dim i as Integer = CInt(Me._issueNumber3.Text)
         Me._issueNumber3.Text = Format(i, "0000")
      End If

   End Sub
   ''' <summary>
   ''' Formatted with no padding, so "03" becomes "3".
   ''' </summary>
   Private Sub _issueNumber4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueNumber4.LostFocus

      If Me._issueNumber4.Text = "" Then
         Exit Sub
      End If

      If Not IsNumeric(Me._issueNumber4.Text) Then
         Me._issueNumber4.Text = ""
      Else
         Dim i as Integer = CInt(Me._issueNumber4.Text)
         Me._issueNumber4.Text = Format(i, "0")
      End If

   End Sub

	''' <summary>
	''' An empty box is left alone; other non-numeric text is cleared and numbers are padded to five
	''' digits.
	''' </summary>
	Private Sub fromChecker(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueBranchFrom.LostFocus

		If Me._issueBranchFrom.Text = "" Then
			Exit Sub
		End If

		If Not IsNumeric(Me._issueBranchFrom.Text) Then
			Me._issueBranchFrom.Text = ""
		Else


			Dim _from As Integer = CInt(Me._issueBranchFrom.Text)
			Me._issueBranchFrom.Text = Format(_from, "00000")

         ' The end of the range is filled in from the valid unit count of the backup diagram, the
         ' count the page's check and toChecker use. For example, starting at 00011 with 24
         ' units gives 00034. The result must fit in five digits, so anything over 99999 clears
         ' the start instead.
         Dim _to As Integer = _document.BackupDiagramRoot.Rooms.ToValidUnitsEx.Count + _from - 1

			If _to > 99999 Then
				Me._issueBranchFrom.Text = ""
			Else
				Me._issueBranchTo.Text = Format(_to, "00000")
			End If


		End If

	End Sub

	''' <summary>
	''' The start is derived from the end and the same unit count. End 00034 with 24 units gives
	''' start 00011, while end 10 with 24 units gives -13 and clears the end instead.
	''' </summary>
	Private Sub toChecker(ByVal sender As Object, ByVal e As System.EventArgs) Handles _issueBranchTo.LostFocus

		If Me._issueBranchTo.Text = "" Then
			Exit Sub
		End If

		If Not IsNumeric(Me._issueBranchTo.Text) Then
			Me._issueBranchTo.Text = ""
		Else

			Dim _from As Integer
			Dim _to As Integer = CInt(Me._issueBranchTo.Text)

			Me._issueBranchTo.Text = Format(_to, "00000")

			Dim roomCount As Integer = _document.BackupDiagramRoot.Rooms.ToValidUnitsEx.Count
			_from = _to - roomCount + 1
			If _from < 1 Then
				Me._issueBranchTo.Text = ""
			Else
				Me._issueBranchFrom.Text = Format(_from, "00000")

			End If

		End If


	End Sub

#End Region

#Region " 年度改正判定 "

   ''' <summary>
   ''' Set in the constructor from the project's application timing, and read by
   ''' DispAllRangeIssueNumber to decide whether the fourth segment is loaded.
   ''' </summary>
   Private _isOver220220 As Boolean = False

#End Region

End Class
