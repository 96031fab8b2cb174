Imports Belsara.DocumentObjects

''' <summary>
''' 住戸番号および交付番号の確認と追加。変更住戸（設計評価時の住戸のある ModifyRoom）の交付番号を
''' 確認・修正し、一部住戸では変更住戸を追加できます（取り消しはできません）。OK で書き込みます。
''' </summary>
Public Class IssueNumberDialog
    Inherits Belsara.DialogObjects.DialogBase

    Private _grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False}
    ''' <summary>
    ''' _rooms(i) pairs with grid row i. Rows for existing rooms come first and rows the user adds
    ''' follow them, and OkButtonClick relies on this.
    ''' </summary>
    Private _rooms As New List(Of ModifyRoom)

    Public Sub New(ByVal root As Root)
        MyBase.New(root)
        Me.Text = "住戸番号および交付番号の確認と追加"
        Me.Size = New Size(480, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        For Each header As String In {"住戸番号", "交付番号（上）", "交付番号（下）"}
            _grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = header, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        Dim document As Document = root.ActiveDocument
        For Each mr As ModifyRoom In document.ModifyRooms
            ' Only ModifyRooms that have a PreviousRoom get a row; others are neither shown nor
            ' rewritten on OK.
            If mr.PreviousRoom IsNot Nothing Then
                _rooms.Add(mr)
                Dim row As Integer = _grid.Rows.Add(mr.PreviousRoom.Text, mr.DeliveryNumber_High, mr.DeliveryNumber_Low)
                ' Room numbers on existing rows are locked; only rows the user adds accept a typed
                ' room number.
                _grid(0, row).ReadOnly = True
            End If
        Next
        ' New rows are allowed only when the range kind is the partial-units value; otherwise the
        ' grid only edits existing numbers.
        _grid.AllowUserToAddRows = (document.ApplicationChangeOutline.GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分) = ModifyRoomRangeKeys.一部住戸)

        Dim okButton As New Button With {.Text = "OK", .Size = New Size(80, 25), .Anchor = AnchorStyles.Right Or AnchorStyles.Top}
        Dim cancelButton As New Button With {.Text = "キャンセル", .Size = New Size(80, 25), .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Right Or AnchorStyles.Top}
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        ' Positions come from the panel's width at construction; the Right anchor then keeps the
        ' buttons at the right edge as the panel resizes.
        cancelButton.Location = New Point(buttons.Width - cancelButton.Width - 8, 8)
        okButton.Location = New Point(cancelButton.Left - okButton.Width - 6, 8)
        buttons.Controls.AddRange({okButton, cancelButton})
        AddHandler okButton.Click, AddressOf Me.OkButtonClick
        Me.Controls.Add(_grid)
        Me.Controls.Add(buttons)
        Me.CancelButton = cancelButton
    End Sub

    ''' <summary>
    ''' 追加する住戸は設計評価時の住戸構成図にあって重複しないこと、交付番号（下）はすべての住戸に必要です。
    ''' </summary>
    Private Sub OkButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Commits a cell that is still being edited so that its typed value is read below.
        _grid.EndEdit()
        Dim document As Document = Me.Root.ActiveDocument
        Dim added As New List(Of DiagramRoom)
        ' Seeded with the existing room numbers, so an added row cannot repeat an existing room or
        ' another added row.
        Dim used As New HashSet(Of String)(_rooms.Select(Function(mr) mr.PreviousRoom.Text))
        For Each row As DataGridViewRow In _grid.Rows
            If row.IsNewRow Then Continue For
            Dim roomNumber As String = Convert.ToString(row.Cells(0).Value).Trim()
            ' Rows at or past _rooms.Count were added by the user, so only these are looked up and
            ' checked for duplicates.
            If row.Index >= _rooms.Count Then
                ' The room must be an enabled valid unit of the backup diagram, matched on the
                ' exact trimmed text; the first match is used.
                Dim room As DiagramRoom = document.BackupDiagramRoot.Rooms.ToValidUnitsEx().FirstOrDefault(Function(r) r.Text = roomNumber)
                If room Is Nothing Then
                    MessageBox.Show(roomNumber & vbNewLine & "住戸構成図に存在しない住戸番号です。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Every check returns before anything is written, so the document changes only
                    ' after all rows pass.
                    Return
                End If
                If Not used.Add(roomNumber) Then
                    MessageBox.Show(roomNumber & vbNewLine & "住戸番号が重複しています。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
                added.Add(room)
            End If
            ' The low number is required on every row, existing or added; the high number may be
            ' blank.
            If Convert.ToString(row.Cells(2).Value).Trim() = "" Then
                MessageBox.Show("交付番号を入力してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
        Next

        ' An added ModifyRoom uses the backup diagram's room as both its previous and connected
        ' room. Its current room is the room with the same Key in the current diagram, or Nothing
        ' if that key is gone.
        For Each room As DiagramRoom In added
            Dim mr As ModifyRoom = document.ModifyRooms.Add()
            mr.Status = ModifyRoomStatusKeys.通常
            mr.ConnectedDiagramRoom = room
            mr.PreviousRoom = room
            mr.CurrentRoom = document.DiagramRoot.Rooms.Item(room.Key)
            ' Appended in the order of the added rows, which keeps _rooms(i) aligned with grid row
            ' i.
            _rooms.Add(mr)
        Next
        ' 交付番号（上）の空いた住戸は、ModifyStartupDialog と同じく最初の住戸のものにします。
        For i As Integer = 0 To _rooms.Count - 1
            Dim high As String = Convert.ToString(_grid(1, i).Value).Trim()
            ' For example, if row 0 has high "A" and row 2 is blank, row 2 gets "A". Row 0 is
            ' written first, so later rows copy its new value, and a blank row 0 keeps its old
            ' value.
            _rooms(i).DeliveryNumber_High = If(high = "", _rooms(0).DeliveryNumber_High, high)
            _rooms(i).DeliveryNumber_Low = Convert.ToString(_grid(2, i).Value).Trim()
        Next
        ' Sorting comes after the writes by index. _rooms keeps its own order, so the sort cannot
        ' break the row pairing.
        document.ModifyRooms.Sort()
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
