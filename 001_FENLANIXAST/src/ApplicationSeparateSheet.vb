''' <summary>
''' 変更の概要の別紙（200 行、4000 文字まで）の入力ダイアログ。Entries に渡した内容を編集し、
''' OK のときに Entries で返します。
''' </summary>
Public Class ApplicationSeparateSheet
    Inherits Belsara.DialogObjects.DialogBase

    ''' <summary>
    ''' 200 rows of 20 characters each give the 4000-character limit shown in the title.
    ''' </summary>
    Private Const LineCount As Integer = 200
    Private Const LineLength As Integer = 20

    ''' <summary>
    ''' Rows can't be added or deleted by the user, so the grid keeps exactly LineCount rows.
    ''' Entries relies on this when it indexes rows 0 to LineCount-1.
    ''' </summary>
    Private _grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .RowHeadersWidth = 60}

    Public Sub New(ByVal root As Root)
        MyBase.New(root)
        Me.Text = "別紙（4000文字まで）"
        Me.Size = New Size(420, 560)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        _grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "変更の概要", .MaxInputLength = LineLength,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .SortMode = DataGridViewColumnSortMode.NotSortable})
        ' Adds 200 empty rows. The loop below labels their header cells with 1-based numbers.
        _grid.Rows.Add(LineCount)
        For i As Integer = 0 To LineCount - 1
            _grid.Rows(i).HeaderCell.Value = (i + 1).ToString()
        Next

        Dim okButton As New Button With {.Text = "OK", .Size = New Size(80, 25), .DialogResult = DialogResult.OK, .Anchor = AnchorStyles.Right Or AnchorStyles.Top}
        Dim cancelButton As New Button With {.Text = "キャンセル", .Size = New Size(80, 25), .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Right Or AnchorStyles.Top}
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        ' Button positions are computed from the panel's initial width. The Right anchor then
        ' keeps them at the right edge once the panel docks and resizes.
        cancelButton.Location = New Point(buttons.Width - cancelButton.Width - 8, 8)
        okButton.Location = New Point(cancelButton.Left - okButton.Width - 6, 8)
        buttons.Controls.AddRange({okButton, cancelButton})
        ' The Fill grid is added before the Bottom panel, so the panel docks first and the grid
        ' takes only the space left above it.
        Me.Controls.Add(_grid)
        Me.Controls.Add(buttons)
        Me.AcceptButton = okButton
        Me.CancelButton = cancelButton
    End Sub

    ''' <summary>別紙の各行（200 行）</summary>
    Public Property Entries As String()
        Get
            ' EndEdit commits a cell that is still being edited, so text typed without leaving the
            ' cell is included.
            _grid.EndEdit()
            ' Convert.ToString turns a Nothing cell value into an empty string, so every one of
            ' the 200 entries is a non-null string.
            Return Enumerable.Range(0, LineCount).Select(Function(i) Convert.ToString(_grid(0, i).Value)).ToArray()
        End Get
        Set(ByVal value As String())
            For i As Integer = 0 To LineCount - 1
                ' Missing or Nothing input blanks the remaining rows, and any array elements past
                ' the last row are ignored.
                _grid(0, i).Value = If(value IsNot Nothing AndAlso i < value.Length, value(i), "")
            Next
        End Set
    End Property

End Class
