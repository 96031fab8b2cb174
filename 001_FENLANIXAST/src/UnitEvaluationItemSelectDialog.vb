Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects

''' <summary>
''' [ダイアログオブジェクト] - 住戸ごとの性能表示項目選択ダイアログ。
''' 1行目は住棟(物件全体)、2行目以降は有効な住戸ごとに評価項目の選択状態を編集し、OK で書き戻す。
''' 選択が必須の項目はチェックされたまま変更できない。
''' </summary>
Public Class UnitEvaluationItemSelectDialog
    Inherits Belsara.DialogObjects.DialogBase

    Private ReadOnly _itemSheet As New DataGridView()
    ''' <summary>
    ''' Column i edits _keys(i), and row r edits _states(r). Both lists are filled in grid order.
    ''' </summary>
    Private ReadOnly _keys As New List(Of EvaluationItemTypeKeys)
    Private ReadOnly _states As New List(Of EvaluationItemSelectedStateCollection)

    Public Sub New(ByVal root As Root)
        MyBase.New(root)

        Me.Name = "UnitEvaluationItemSelectDialog"
        Me.Text = "住戸ごとの性能表示項目選択"
        Me.ClientSize = New Size(760, 420)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent

        Me._itemSheet.Dock = DockStyle.Fill
        Me._itemSheet.AllowUserToAddRows = False
        Me._itemSheet.AllowUserToDeleteRows = False
        Me._itemSheet.RowHeadersWidth = 80
        Me._itemSheet.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
        ' GetValues returns the members in value order. Every member except None and 長期要否 becomes
        ' a column.
        For Each key As EvaluationItemTypeKeys In [Enum].GetValues(GetType(EvaluationItemTypeKeys))
            If key <> EvaluationItemTypeKeys.None AndAlso key <> EvaluationItemTypeKeys.長期要否 Then
                Me._keys.Add(key)
                Me._itemSheet.Columns.Add(New DataGridViewCheckBoxColumn() With {.HeaderText = key.ToString()})
            End If
        Next

        ' Row 0 holds the document-wide states. One row follows for each unit returned by
        ' ToValidUnits, in that order.
        Me.AddRow("住棟", root.ActiveDocument.EvaluationItemSelectedStates)
        For Each room As DiagramRoom In root.ActiveDocument.DiagramRoot.Rooms.ToValidUnits()
            Me.AddRow(room.Text, room.EvaluationItemSelectedStates)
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
    End Sub

    ''' <summary>
    ''' 選択状態の行を追加する。必須の項目は選択済みで固定する。
    ''' </summary>
    Private Sub AddRow(ByVal name As String, ByVal states As EvaluationItemSelectedStateCollection)
        Dim row As DataGridViewRow = Me._itemSheet.Rows(Me._itemSheet.Rows.Add())
        row.HeaderCell.Value = name
        For i As Integer = 0 To Me._keys.Count - 1
            ' Items marked MustSelect are read-only and shown checked even when the stored state
            ' is unselected. All other cells show the stored Selected value.
            row.Cells(i).ReadOnly = FixedDatas.EvaluationItemTypes(Me._keys(i)).MustSelect
            row.Cells(i).Value = row.Cells(i).ReadOnly OrElse states(Me._keys(i)).Selected
        Next
        ' Adding the states in the same order as the rows keeps row r matched to _states(r).
        Me._states.Add(states)
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' EndEdit commits a checkbox that is still being edited before the values are read.
        Me._itemSheet.EndEdit()
        For r As Integer = 0 To Me._states.Count - 1
            For i As Integer = 0 To Me._keys.Count - 1
                ' Every cell is written back, including the read-only required ones. So after OK,
                ' every MustSelect item is stored as Selected = True in all rows.
                Me._states(r)(Me._keys(i)).Selected = CBool(Me._itemSheet(i, r).Value)
            Next
        Next
    End Sub

End Class
