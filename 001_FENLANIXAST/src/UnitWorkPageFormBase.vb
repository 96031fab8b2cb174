Imports Belsara.DocumentObjects

''' <summary>
''' 住戸ごとの作業ページの基底クラス。住戸をグループに分け、グループごとにページの内容を登録する。
''' 画面は上にタイトルとグループ一覧・住戸一覧、中央にスクロールする入力エリア、右に記載図書(ページにあれば)、
''' 下に登録とキャンセルのボタンを置く。
''' </summary>
Public Class UnitWorkPageFormBase
    Inherits WorkPageFormBase

    ''' <summary>概要の項目の区切り</summary>
    Protected Const _summarySeparator As String = "、"

    ''' <summary>
    ''' Base form for work pages whose inputs are stored per group of dwelling units. A subclass
    ''' calls InitializeUnitForm with its input panel; each time the page becomes visible the group
    ''' and unit lists are rebuilt from ActiveUnitDocument and the input values are snapshotted for
    ''' IsEdited. Selecting a group makes it the document's ActiveGroup and redraws the page through
    ''' ResetPage, RefreshPage and a new snapshot. Registering moves the checked units into the
    ''' matching group or a new one and calls StorePage with DestGroup set. A connected description
    ''' panel writes to the document on every edit, apart from group registration.
    ''' </summary>
    Private _groupListView As ListView = Nothing
    Private _unitListBox As CheckedListBox = Nothing
    ''' <summary>住戸一覧の行と同じ順の住戸</summary>
    Private _units As New List(Of DiagramRoom)
    Private _descriptionHost As Panel = Nothing
    Private _descriptionPanel As Control = Nothing
    ''' <summary>
    ''' True while LoadDescription fills the controls, so Description_Changed does not write
    ''' half-loaded values back to the document.
    ''' </summary>
    Private _loadingDescription As Boolean = False
    ''' <summary>
    ''' True during RefreshGroupList, so selecting items while rebuilding does not make
    ''' GroupListView_ItemSelectionChanged reload the page.
    ''' </summary>
    Private _refreshingList As Boolean = False
    ''' <summary>SaveControlValues で取った入力コントロールの値</summary>
    Private _savedValues As String = Nothing

    Public Sub New()
    End Sub

    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        MyBase.New(root, containerKeyValue)
    End Sub

    ''' <summary>このページのグループを持つドキュメント</summary>
    Protected Property ActiveUnitDocument As GroupDocumentBase

    ''' <summary>選択中のグループ(ドキュメントの ActiveGroup)。ページの値はこのグループから読み出す。</summary>
    Protected Property ActiveGroup As Group
        Get
            ' Nothing until a subclass sets ActiveUnitDocument; the setter has no such check, so
            ' the document must be set before a group is assigned.
            Return If(ActiveUnitDocument Is Nothing, Nothing, ActiveUnitDocument.ActiveGroup)
        End Get
        Set(value As Group)
            ActiveUnitDocument.ActiveGroup = value
        End Set
    End Property

    ''' <summary>
    ''' タイトル、グループ一覧と住戸一覧、登録・キャンセルボタンを作り、workAreaPanel をスクロールする入力エリアに置く
    ''' </summary>
    ''' <param name="titleText">ページの表示名称</param>
    Protected Overridable Sub InitializeUnitForm(ByVal titleText As String, ByVal workAreaPanel As Panel)
        _titleLabel = New Label With {.AutoSize = False, .Text = " " & titleText, .BackColor = SystemColors.Highlight, .ForeColor = SystemColors.HighlightText,
                                      .Height = 21, .TextAlign = ContentAlignment.MiddleLeft, .Dock = DockStyle.Top, .Name = "_displayItemHeaderLabelTitle"}

        ' 上: グループ一覧と、登録する住戸を選ぶ住戸一覧
        Dim listPanel As New Panel With {.Dock = DockStyle.Top, .Height = 150, .Padding = New Padding(ControlMargin, 0, ControlMargin, ControlMargin)}
        Dim groupBox As New GroupBox With {.Text = "グループ", .Dock = DockStyle.Left, .Width = 360}
        _groupListView = New ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False, .Dock = DockStyle.Fill, .Name = "_groupListView"}
        _groupListView.Columns.Add("No.", 40)
        _groupListView.Columns.Add("概要", 140)
        _groupListView.Columns.Add("住戸", 160)
        groupBox.Controls.Add(_groupListView)
        Dim unitBox As New GroupBox With {.Text = "住戸 (登録する住戸をチェック)", .Dock = DockStyle.Fill}
        _unitListBox = New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False, .Name = "_unitListBox"}
        unitBox.Controls.Add(_unitListBox)
        listPanel.Controls.Add(unitBox)
        listPanel.Controls.Add(groupBox)

        ' 下: 登録・キャンセル
        Dim buttonPanel As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = ImageButtonHeight + ControlMargin * 2, .Padding = New Padding(ControlMargin, ControlMargin \ 2, FormMarginLeft, 0)}
        Dim cancelButton As New Button With {.Text = "キャンセル", .Size = New Size(ImageButtonWidth, ImageButtonHeight), .Name = "_cancelButton"}
        Dim registButton As New Button With {.Text = "登録...", .Size = New Size(ImageButtonWidth, ImageButtonHeight), .Name = "_registButton"}
        buttonPanel.Controls.Add(cancelButton)
        buttonPanel.Controls.Add(registButton)

        ' 中央: 入力エリア(縦に長くなるのでスクロールする)、右: 記載図書(ConnectDescription で表示する)
        _baseWorkAreaPanel = New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BorderStyle = BorderStyle.FixedSingle}
        ' The subclass panel keeps its own size at the top left, and AutoScroll on the host
        ' scrolls it when it is larger than the visible area.
        workAreaPanel.Parent = _baseWorkAreaPanel
        workAreaPanel.Location = New Point(0, 0)
        _descriptionHost = New Panel With {.Dock = DockStyle.Right, .AutoScroll = True, .Visible = False}

        ' ドッキングは後から加えたものが先に決まるので、タイトル、一覧、ボタン、記載図書、入力エリアの順に逆から加える
        Me.Controls.Add(_baseWorkAreaPanel)
        Me.Controls.Add(_descriptionHost)
        Me.Controls.Add(buttonPanel)
        Me.Controls.Add(listPanel)
        Me.Controls.Add(_titleLabel)

        Me.DocumentWorkArea = workAreaPanel
        AddHandler Me.DocumentWorkArea.MouseEnter, AddressOf Me.WorkAreaMouseEnterEvent
        AddHandler _groupListView.ItemSelectionChanged, AddressOf GroupListView_ItemSelectionChanged
        AddHandler registButton.Click, AddressOf RegistButtonClickEvent
        AddHandler cancelButton.Click, AddressOf CancelButtonClickEvent

        ' Only controls in the work area are collected, so description panel controls added by
        ' ConnectDescription take no part in IsEdited.
        InitializeInputControlsList(workAreaPanel)
    End Sub

    ''' <summary>container の中の入力コントロールを InputControls に加える</summary>
    Public Overridable Sub InitializeInputControlsList(ByVal container As Control)
        For Each ctl As Control In GetAllControls(container)
            ' Labels and buttons are left out; the Contains check lets the method run again on the
            ' same container without adding a control twice.
            If (TypeOf ctl Is TextBoxBase OrElse TypeOf ctl Is ComboBox OrElse TypeOf ctl Is CheckBox OrElse TypeOf ctl Is RadioButton OrElse TypeOf ctl Is NumericUpDown) _
               AndAlso Not InputControls.Contains(ctl) Then
                InputControls.Add(ctl)
            End If
        Next
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' 表示するたびにグループ一覧をドキュメントに合わせ、表示後(RefreshPage の後)の入力を変更の有無の基準にする
        If Me.Visible AndAlso _groupListView IsNot Nothing AndAlso ActiveUnitDocument IsNot Nothing Then
            RefreshGroupList()
            ' Deferred with BeginInvoke so the snapshot is taken after the current message is
            ' handled, when the inputs hold the values just displayed.
            Me.BeginInvoke(New MethodInvoker(AddressOf SaveControlValues))
        End If
    End Sub

    ''' <summary>グループ一覧と住戸一覧を作り直す。住戸一覧では選択中のグループの住戸にチェックを付ける。</summary>
    Private Sub RefreshGroupList()
        _refreshingList = True
        _groupListView.Items.Clear()
        For Each grp As Group In ActiveUnitDocument.Groups
            ' The third column joins unit names with commas, so a group of units A and B shows
            ' "A,B".
            Dim item As New ListViewItem(New String() {grp.Number.ToString, grp.Summary, String.Join(",", grp.UnitList.Select(Function(room) room.Text))})
            item.Tag = grp
            _groupListView.Items.Add(item)
            ' Setting Selected raises ItemSelectionChanged, which returns at once because
            ' _refreshingList is True.
            item.Selected = (grp Is ActiveGroup)
        Next
        ' _units is rebuilt together with the checked list, so row i always stands for _units(i);
        ' the selection handler and RegistButtonClickEvent rely on that pairing.
        _units = _document.DiagramRoot.Rooms.ToValidUnitsEx.ToList
        _unitListBox.Items.Clear()
        For Each room As DiagramRoom In _units
            Dim grp As Group = ActiveUnitDocument.FindRoom(room)
            ' A unit in any group shows that group's number after its name, but it is checked only
            ' when that group is the active one.
            _unitListBox.Items.Add(room.Text & If(grp Is Nothing, "", "  (グループ" & grp.Number & ")"), grp IsNot Nothing AndAlso grp Is ActiveGroup)
        Next
        _refreshingList = False
    End Sub

    ''' <summary>グループを選ぶと、その住戸にチェックを付け、そのグループの内容を表示する</summary>
    Private Sub GroupListView_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs)
        ' Skips events raised while rebuilding, the deselect event of the previous item, and a
        ' re-selection of the group that is already active.
        If _refreshingList OrElse Not e.IsSelected OrElse e.Item.Tag Is ActiveGroup Then Return
        ActiveGroup = CType(e.Item.Tag, Group)
        For index As Integer = 0 To _units.Count - 1
            ' Checks are reset from the group, so checks the user made without registering are
            ' dropped.
            _unitListBox.SetItemChecked(index, ActiveGroup.UnitList.Contains(_units(index)))
        Next
        ShowActiveGroup()
    End Sub

    ''' <summary>入力を消去してから、選択中のグループの内容を表示する</summary>
    Private Sub ShowActiveGroup()
        ResetPage()
        RefreshPage()
        SaveControlValues()
    End Sub

    ''' <summary>
    ''' チェックした住戸をグループとして登録する。選択中のグループと同じ住戸ならそのグループを登録し直し、違えば新しいグループにする
    ''' (住戸は元のグループから外し、空になったグループは削除する)。確認ダイアログのＯＫで OnGroupConfirmDialog_OKButtonClicked を呼び、
    ''' 取り消されなければ DestGroup を登録先にして StorePage を呼ぶ。
    ''' </summary>
    Protected Overridable Sub RegistButtonClickEvent(ByVal sender As Object, ByVal e As EventArgs)
        ' The indexed Where keeps each unit paired with its row in the checked list.
        Dim units As List(Of DiagramRoom) = _units.Where(Function(room, index) _unitListBox.GetItemChecked(index)).ToList
        If units.Count = 0 Then
            MessageBox.Show("登録する住戸を選択してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim dest As Group = ActiveGroup
        ' The active group is reused only when the checked units are exactly its units (same count
        ' and none outside it). For a group {A,B}, checking A and B reuses it, while A alone or A,
        ' B and C makes a new group.
        If dest IsNot Nothing AndAlso (dest.UnitList.Count <> units.Count OrElse units.Except(dest.UnitList).Any) Then dest = Nothing

        Dim summary As String
        Using dialog As New GroupConfirmDialog(_root, If(dest Is Nothing, "新しいグループ", "グループ" & dest.Number), units, CreateDefaultSummary())
            AddHandler dialog.OkButtonClick, Sub(s, args) OnGroupConfirmDialog_OKButtonClicked(args)
            ' Cancel returns before anything in the document has changed; the new group is only
            ' created after OK.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            summary = dialog.Summary
        End Using

        If dest Is Nothing Then
            dest = ActiveUnitDocument.Groups.Add()
            For Each room As DiagramRoom In units
                Dim source As Group = ActiveUnitDocument.FindRoom(room)
                If source IsNot Nothing Then
                    source.UnitList.Remove(room)
                    ' A group left empty by moving its last unit is removed by key, and this can
                    ' be the group that was active before.
                    If source.UnitList.Count = 0 Then ActiveUnitDocument.Groups.Remove(source.Key)
                End If
                dest.UnitList.Add(room)
            Next
        End If
        dest.Summary = summary
        ' DestGroup is set only around StorePage, so the subclass stores into dest, and the field
        ' is cleared again afterwards.
        ActiveUnitDocument.DestGroup = dest
        StorePage()
        ActiveUnitDocument.DestGroup = Nothing
        ActiveGroup = dest
        ' Rebuilt so group numbers, summaries and unit labels show the moved units, then the page
        ' is redisplayed and a new snapshot taken.
        RefreshGroupList()
        ShowActiveGroup()
    End Sub

    ''' <summary>グループ登録確認ダイアログのＯＫボタン。e.Cancel を True にすると登録しない。</summary>
    Protected Overridable Sub OnGroupConfirmDialog_OKButtonClicked(ByVal e As GroupConfirmDialog_OkButtonClickEventArgs)
    End Sub

    ''' <summary>入力を選択中のグループの内容(グループが無ければ空)に戻す</summary>
    Protected Overridable Sub CancelButtonClickEvent(ByVal sender As Object, ByVal e As EventArgs)
        ' With nothing changed since the snapshot there is nothing to revert, so no prompt is
        ' shown.
        If Not IsEdited() Then Return
        If MessageBox.Show("設計内容を編集前の状態に戻します。" & vbNewLine & "よろしいですか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then Return
        ShowActiveGroup()
    End Sub

    Protected Overridable Sub WorkAreaMouseEnterEvent(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>入力コントロールの値が SaveControlValues の時から変わっていれば True</summary>
    Public Overridable Function IsEdited() As Boolean
        ' Before the first SaveControlValues, _savedValues is Nothing and never equals the joined
        ' string, so the page counts as edited.
        Return Not String.Equals(GetInputValues(), _savedValues)
    End Function

    Public Overridable Sub SaveControlValues()
        _savedValues = GetInputValues()
    End Sub

    Private Function GetInputValues() As String
        ' Values are joined with tabs in InputControls order, so adding or reordering input
        ' controls changes the string and makes IsEdited True.
        Return String.Join(vbTab, InputControls.Select(Function(ctl) Convert.ToString(ConvertControlValueToObject(ctl))))
    End Function

    ''' <summary>グループ登録確認ダイアログに出す概要の初期値</summary>
    Protected Overridable Function CreateDefaultSummary() As String
        Return ""
    End Function

    ''' <summary>仮登録用のグループ(使うページが作る)</summary>
    Protected Overridable Function GetTemporaryGroup() As Group
        Return Nothing
    End Function

    ''' <summary>記載図書(panel.Tag の DescriptionGroupKeys)をドキュメントから panel の中のコントロール(Tag が DescriptionItemKeys)に表示する</summary>
    Protected Sub LoadDescription(ByVal panel As Control, ByVal document As GroupDocumentBase)
        ' The panel's Tag must be a DescriptionGroupKeys; the indexer returns that group's
        ' dictionary, shared by all groups.
        Dim values As Dictionary(Of DescriptionItemKeys, Object) = document(CType(panel.Tag, DescriptionGroupKeys))
        _loadingDescription = True
        For Each ctl As Control In GetAllControls(panel)
            If TypeOf ctl.Tag Is DescriptionItemKeys Then
                Dim value As Object = Nothing
                ' A missing key leaves value as Nothing, which Convert.ToString turns into an
                ' empty string, so the control shows as unchecked or blank.
                values.TryGetValue(CType(ctl.Tag, DescriptionItemKeys), value)
                If TypeOf ctl Is CheckBox Then
                    CType(ctl, CheckBox).Checked = (Convert.ToString(value) = "True")
                Else
                    ctl.Text = Convert.ToString(value)
                End If
            End If
        Next
        _loadingDescription = False
    End Sub

    ''' <summary>panel の記載図書をドキュメントに書き込む(チェックは "True"、文字は入力があるものだけ)</summary>
    Protected Sub SaveDescription(ByVal panel As Control, ByVal document As GroupDocumentBase)
        Dim values As Dictionary(Of DescriptionItemKeys, Object) = document(CType(panel.Tag, DescriptionGroupKeys))
        ' Cleared first so an unchecked box or emptied text removes its key; the dictionary keeps
        ' only checked and non-empty items, which LoadDescription reads back as unchecked or
        ' blank.
        values.Clear()
        For Each ctl As Control In GetAllControls(panel)
            If TypeOf ctl.Tag Is DescriptionItemKeys Then
                Dim key As DescriptionItemKeys = CType(ctl.Tag, DescriptionItemKeys)
                If TypeOf ctl Is CheckBox Then
                    If CType(ctl, CheckBox).Checked Then values(key) = "True"
                ElseIf ctl.Text.Length > 0 Then
                    values(key) = ctl.Text
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 記載図書の panel を画面の右に置き(初めての時はドキュメントの内容を表示する)、入力のたびにドキュメントへ書き込むようにする。
    ''' 記載図書は全グループ共通なので、グループの登録とは別に書き込む。
    ''' </summary>
    Protected Sub ConnectDescription(ByVal panel As Control)
        If panel.Parent IsNot _descriptionHost Then
            ' Loaded only on the first connection, when the panel moves into the host; later calls
            ' keep the values already in the controls.
            LoadDescription(panel, ActiveUnitDocument)
            panel.Parent = _descriptionHost
            panel.Location = New Point(ControlMargin, 0)
            _descriptionHost.Width = panel.Width + ControlMargin * 2
            _descriptionHost.Visible = True
        End If
        _descriptionPanel = panel
        ' Removing the handlers before adding them keeps each control at one handler when the same
        ' panel is connected again, so one edit writes once.
        ReleaseDescription(panel)
        For Each ctl As Control In GetAllControls(panel)
            If TypeOf ctl Is CheckBox Then
                AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf Description_Changed
            ElseIf TypeOf ctl Is TextBox Then
                AddHandler ctl.TextChanged, AddressOf Description_Changed
            End If
        Next
    End Sub

    ''' <summary>ConnectDescription で付けた書き込みを外す</summary>
    Protected Sub ReleaseDescription(ByVal panel As Control)
        For Each ctl As Control In GetAllControls(panel)
            If TypeOf ctl Is CheckBox Then RemoveHandler CType(ctl, CheckBox).CheckedChanged, AddressOf Description_Changed
            ' TextChanged is removed from every control, and removing a handler that was never
            ' added has no effect.
            RemoveHandler ctl.TextChanged, AddressOf Description_Changed
        Next
    End Sub

    Private Sub Description_Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' Rewrites the whole dictionary from the panel connected last, on every change.
        If Not _loadingDescription Then SaveDescription(_descriptionPanel, ActiveUnitDocument)
    End Sub

End Class
