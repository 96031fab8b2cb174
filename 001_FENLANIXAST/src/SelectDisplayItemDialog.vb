Imports Belsara.DocumentObjects

''' <summary>
''' [ダイアログオブジェクト] - 変更表示事項の選択ダイアログ。
''' 1行目は住棟の表示事項(すべての変更住戸に共通)、2行目以降は変更住戸ごとの住戸の表示事項を選び、
''' OK で各変更住戸の ModifyItems に書き戻す。
''' </summary>
Public Class SelectDisplayItemDialog
    Inherits Belsara.DialogObjects.DialogBase

    ''' <summary>住棟の表示事項</summary>
    Private Shared ReadOnly BuildingKeys As WorkPageKeys() = {WorkPageKeys.住棟_構造, WorkPageKeys.住棟_火災_耐火等級, WorkPageKeys.住棟_劣化の軽減, WorkPageKeys.住棟_維持管理, WorkPageKeys.住棟_更新対策}

    Private ReadOnly _itemSheet As New DataGridView()
    ''' <summary>
    ''' The five building keys come first and the unit keys are appended after them. Column index i
    ''' always matches _keys(i).
    ''' </summary>
    Private ReadOnly _keys As New List(Of WorkPageKeys)(BuildingKeys)
    ''' <summary>
    ''' Only rooms that have a CurrentRoom are kept. Room r is shown on grid row r+1, below the
    ''' building row.
    ''' </summary>
    Private ReadOnly _rooms As New List(Of ModifyRoom)

    Public Sub New(ByVal root As Root)
        MyBase.New(root)

        Me.Name = "SelectDisplayItemDialog"
        Me.Text = "変更表示事項の選択"
        Me.ClientSize = New Size(760, 420)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent

        Me._keys.AddRange(root.ActiveDocument.UnitDocuments.Keys)
        Me._itemSheet.Dock = DockStyle.Fill
        Me._itemSheet.AllowUserToAddRows = False
        Me._itemSheet.AllowUserToDeleteRows = False
        Me._itemSheet.RowHeadersWidth = 80
        Me._itemSheet.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
        For Each key As WorkPageKeys In Me._keys
            Me._itemSheet.Columns.Add(New DataGridViewCheckBoxColumn() With {.HeaderText = key.ToString()})
        Next

        For Each room As ModifyRoom In root.ActiveDocument.ModifyRooms
            ' Rooms without a CurrentRoom get no row, and OK never touches their ModifyItems.
            If room.CurrentRoom IsNot Nothing Then Me._rooms.Add(room)
        Next
        ' 住棟の行は、最初の変更住戸が持つ住棟の表示事項を表示する
        Me.AddRow("住棟", If(Me._rooms.Count > 0, Me._rooms(0).ModifyItems, New List(Of WorkPageKeys)), True)
        For Each room As ModifyRoom In Me._rooms
            Me.AddRow(room.CurrentRoom.Text, room.ModifyItems, False)
        Next

        Dim okButton As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Width = 90}
        Dim cancelButton As New Button() With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Width = 90}
        AddHandler okButton.Click, AddressOf Me.OkButton_Click
        Dim buttonPanel As New Panel() With {.Dock = DockStyle.Bottom, .Height = 30}
        buttonPanel.Controls.Add(okButton)
        buttonPanel.Controls.Add(cancelButton)
        Me.Controls.Add(Me._itemSheet)
        Me.Controls.Add(buttonPanel)
        Me.CancelButton = cancelButton

        InitializeForm()
        root.SetHelpTopic(Me, HelpTopicIDs.変更表示事項の選択)
    End Sub

    ''' <summary>
    ''' 行を追加する。住棟の行では住棟の表示事項だけ、住戸の行では住戸の表示事項だけを入力できる。
    ''' </summary>
    Private Sub AddRow(ByVal name As String, ByVal items As List(Of WorkPageKeys), ByVal building As Boolean)
        Dim row As DataGridViewRow = Me._itemSheet.Rows(Me._itemSheet.Rows.Add())
        row.HeaderCell.Value = name
        For i As Integer = 0 To Me._keys.Count - 1
            Dim cell As DataGridViewCell = row.Cells(i)
            ' A cell is editable only when the row type matches the key type. On the building row
            ' a unit key gives True <> False, so the cell is read-only, and the same happens with
            ' a building key on a room row.
            cell.ReadOnly = (building <> BuildingKeys.Contains(Me._keys(i)))
            ' Read-only cells always show unchecked, whatever the stored items contain.
            cell.Value = (Not cell.ReadOnly) AndAlso items.Contains(Me._keys(i))
            If cell.ReadOnly Then cell.Style.BackColor = SystemColors.Control
        Next
    End Sub

    ''' <summary>
    ''' The handler runs before the OK result closes the dialog. Cancel leaves every ModifyItems
    ''' list unchanged.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' EndEdit commits a checkbox that is still being edited, so its value is read correctly
        ' below.
        Me._itemSheet.EndEdit()
        For r As Integer = 0 To Me._rooms.Count - 1
            ' Each list is cleared and rebuilt from scratch. Building keys are read from row 0 for
            ' every room, so after OK all rooms share the same building items. Unit keys are read
            ' from the room's own row. When there are no rooms, edits on row 0 are discarded.
            Me._rooms(r).ModifyItems.Clear()
            For i As Integer = 0 To Me._keys.Count - 1
                Dim row As Integer = If(BuildingKeys.Contains(Me._keys(i)), 0, r + 1)
                If CBool(Me._itemSheet(i, row).Value) Then Me._rooms(r).ModifyItems.Add(Me._keys(i))
            Next
        Next
    End Sub

End Class
