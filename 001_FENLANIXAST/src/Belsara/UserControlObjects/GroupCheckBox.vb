Namespace Global.Belsara.UserControlObjects

''' <summary>
''' 複数のチェックボックスを枠の中に並べて表示するコントロール。Exclusive のときはチェックできる項目が１つだけになる。
''' 並べるのは Items にある項目だけで、Items から外した項目は子コントロールのまま残る。
''' </summary>
Public Class GroupCheckBox
    Inherits UserControl

    ''' <summary>項目を並べる向き</summary>
    Public Enum GroupCheckBoxRowColumnPriorityKeys
        ''' <summary>１行に MaxColumns 個ずつ、横から並べる</summary>
        Row
        ''' <summary>１列に MaxRows 個ずつ、縦から並べる</summary>
        Column
    End Enum

    ''' <summary>
    ''' Only these checkboxes are laid out and take part in exclusivity. An item removed from the
    ''' list stays a child control.
    ''' </summary>
    Private ReadOnly _items As New List(Of CheckBox)
    Private ReadOnly _groupBox As New GroupBox
    ''' <summary>
    ''' Shown only when Items is empty. Each Refresh moves it onto the current host.
    ''' </summary>
    Private ReadOnly _nonItemLabel As New Label
    ''' <summary>他の項目のチェックを外している間の変更を無視するフラグ</summary>
    Private _changing As Boolean = False

    ''' <summary>項目のチェック状態が変わった時に１回発生する</summary>
    Public Event CheckedChanged As EventHandler

    ''' <summary>
    ''' Only the group box is added here. The label gets its parent during Refresh, and items are
    ''' placed in the group box by AddItem.
    ''' </summary>
    Public Sub New()
        _groupBox.Dock = DockStyle.Fill
        _nonItemLabel.AutoSize = True
        Me.Controls.Add(_groupBox)
    End Sub

    Public Property AutoHeight As Boolean = False
    Public Property Exclusive As Boolean = False
    Public Property FixedColumnPitch As Boolean = False
    Public Property GroupBoxText As String = ""
    Public Property GroupCheckBoxRowColumnPriorityKey As GroupCheckBoxRowColumnPriorityKeys = GroupCheckBoxRowColumnPriorityKeys.Row
    Public Property ItemHeight As Integer = 17
    Public Property ItemSpace As Integer = 5
    Public Property ItemVerticalSpace As Integer = 5
    Public Property MaxColumns As Integer = 1
    Public Property MaxRows As Integer = 1
    ''' <summary>１列の最大幅(0 は制限なし)</summary>
    Public Property MaximumColumnSpan As Integer = 0
    ''' <summary>項目が無いときに表示する文字列</summary>
    Public Property NonItemText As String = ""
    Public Property RowMode As Boolean = False
    Public Property ShowGroupBox As Boolean = True
    ''' <summary>False のとき項目のチェックを利用者が変えられない</summary>
    Public Property Updatable As Boolean = True

    ''' <summary>並べる項目(並べ直すには Refresh を呼ぶ)</summary>
    Public ReadOnly Property Items As List(Of CheckBox)
        Get
            Return _items
        End Get
    End Property

    ''' <summary>チェックされている項目(無い場合は Nothing)</summary>
    Public ReadOnly Property CheckedItem As CheckBox
        Get
            ' When Exclusive is off, several items can be checked. This returns the first checked
            ' one in Items order.
            Return _items.FirstOrDefault(Function(item) item.Checked)
        End Get
    End Property

    ''' <summary>項目を作って末尾に加える</summary>
    Public Function AddItem(ByVal text As String, ByVal tag As Object) As CheckBox
        Dim item As New CheckBox
        item.Text = text
        item.Tag = tag
        item.AutoSize = True
        ' The item goes into the group box and the list, but it is not positioned until Refresh is
        ' called.
        AddHandler item.CheckedChanged, AddressOf Item_CheckedChanged
        _items.Add(item)
        _groupBox.Controls.Add(item)
        Return item
    End Function

    ''' <summary>
    ''' Tag で項目を探す。byValue が True なら値で(Equals)、False なら同じオブジェクトかで比べる。Items にない項目は探さない。
    ''' </summary>
    Public Function FindItemByTag(ByVal tag As Object, ByVal byValue As Boolean) As CheckBox
        ' Comparing by value lets boxed values match. For example, two separately boxed 3s are
        ' equal with byValue but different by reference.
        Return _items.FirstOrDefault(Function(item) If(byValue, Object.Equals(item.Tag, tag), item.Tag Is tag))
    End Function

    ''' <summary>Items の項目を並べ直す</summary>
    Public Overrides Sub Refresh()
        ' With ShowGroupBox off, items and the label are placed directly on this control and the
        ' group box is hidden.
        Dim host As Control = If(Me.ShowGroupBox, CType(_groupBox, Control), Me)
        _groupBox.Visible = Me.ShowGroupBox
        _groupBox.Text = Me.GroupBoxText
        _nonItemLabel.Text = Me.NonItemText
        _nonItemLabel.Visible = (_items.Count = 0)
        _nonItemLabel.Parent = host
        ' DisplayRectangle excludes the host's caption and border, so every position starts inside
        ' the frame.
        Dim area As Rectangle = host.DisplayRectangle
        _nonItemLabel.Location = New Point(area.Left + Me.ItemSpace, area.Top)

        ' Zero or negative limits are clamped to 1, so the Mod and \ below never divide by zero.
        Dim columns As Integer = Math.Max(1, Me.MaxColumns)
        Dim rows As Integer = Math.Max(1, Me.MaxRows)
        ' By default every column uses one pitch: the widest item's preferred width plus
        ' ItemSpace. For example, a widest item of 80 and ItemSpace 5 give 85.
        Dim pitch As Integer = If(_items.Count = 0, 0, _items.Max(Function(item) item.PreferredSize.Width) + Me.ItemSpace)
        ' A fixed pitch splits the host width evenly and replaces the measured pitch.
        ' MaximumColumnSpan then caps whichever pitch is in use.
        If Me.FixedColumnPitch Then pitch = area.Width \ columns
        If Me.MaximumColumnSpan > 0 Then pitch = Math.Min(pitch, Me.MaximumColumnSpan)
        Dim bottom As Integer = area.Top
        For index As Integer = 0 To _items.Count - 1
            ' With Row priority and 3 columns, index 4 goes to column 1, row 1. With Column
            ' priority and 2 rows, index 4 goes to column 2, row 0. Row mode never limits rows and
            ' Column mode never limits columns.
            Dim column As Integer = If(Me.GroupCheckBoxRowColumnPriorityKey = GroupCheckBoxRowColumnPriorityKeys.Row, index Mod columns, index \ rows)
            Dim row As Integer = If(Me.GroupCheckBoxRowColumnPriorityKey = GroupCheckBoxRowColumnPriorityKeys.Row, index \ columns, index Mod rows)
            With _items(index)
                .Parent = host
                ' With AutoCheck off, clicks no longer toggle the box, but code can still set
                ' Checked.
                .AutoCheck = Me.Updatable
                ' With ItemHeight 17 and ItemVerticalSpace 5, rows start at area.Top plus 0, 22,
                ' 44 and so on.
                .Location = New Point(area.Left + Me.ItemSpace + column * pitch, area.Top + row * (Me.ItemHeight + Me.ItemVerticalSpace))
                .Height = Me.ItemHeight
                bottom = Math.Max(bottom, .Bottom)
            End With
        Next
        ' The new height is the lowest item bottom, plus one ItemVerticalSpace, plus the chrome
        ' below the display area (Height minus area.Bottom). With no items, the bottom is area.Top
        ' and the label is not counted.
        If Me.AutoHeight Then Me.Height = bottom + Me.ItemVerticalSpace + (Me.Height - area.Bottom)
        MyBase.Refresh()
    End Sub

    Private Sub Item_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Nested calls caused by unchecking the other items below return at once, so
        ' CheckedChanged fires only once per outer change.
        If _changing Then Return
        _changing = True
        Try
            ' Unchecking an item never touches the others, so even in exclusive mode every item
            ' can end up unchecked.
            If Me.Exclusive AndAlso DirectCast(sender, CheckBox).Checked Then
                For Each item As CheckBox In _items
                    If item IsNot sender Then item.Checked = False
                Next
            End If
        Finally
            ' The flag is cleared in Finally, so an exception while unchecking cannot leave the
            ' control ignoring all later changes.
            _changing = False
        End Try
        ' Raised after the flag is cleared, for unchecks as well as checks.
        RaiseEvent CheckedChanged(Me, EventArgs.Empty)
    End Sub

End Class

End Namespace
