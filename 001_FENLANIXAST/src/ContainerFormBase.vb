Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects

''' <summary>
''' 作業ページのコンテナの基底クラス。メインウィンドウのメインメニューの代わりに表示されます。
''' 派生クラスのないコンテナ（申請書以外）はこのクラスが自分で、ツールバー（メインメニューへ戻る・
''' 操作方法の表示）、左のページメニューと右のページ表示エリアを作ります。
''' </summary>
Public Class ContainerFormBase
    Inherits Form

    Protected _root As Root
    ''' <summary>
    ''' Colours, padding and margin for the page menu built by InitializeContainer. Derived
    ''' containers can change them.
    ''' </summary>
    Protected _menuToolStripButtonBackColor As Color = SystemColors.Window
    Protected _menuToolStripLabelBackColor As Color = SystemColors.Highlight
    Protected _menuToolStripLabelForeColor As Color = SystemColors.HighlightText
    Protected _menuToolStripItemPaddingAll As Integer = 4
    Protected _menuToolStripItemLargeMargin As Integer = 12

    ''' <summary>
    ''' Picks the pages listed in the menu and supplies the menu heading, with underscores shown as
    ''' spaces.
    ''' </summary>
    Private _containerKey As WorkPageContainerKeys
    Private _helpIndexForm As HelpIndexForm
    Private _returnButton As ToolStripButton
    Private _splitContainer As SplitContainer
    Private _pagesToolStrip As ToolStrip

    ''' <summary>デザイナ用</summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        _root = root
        _containerKey = containerKeyValue
        ' Compares the exact type, so only a plain ContainerFormBase builds its controls here. In
        ' derived containers _splitContainer, _pagesToolStrip and _returnButton stay Nothing.
        If Me.GetType() Is GetType(ContainerFormBase) Then Me.CreateControls()
    End Sub

    Public ReadOnly Property Root As Root
        Get
            Return _root
        End Get
    End Property

    ''' <summary>SetHelpIndexes が項目を加える操作方法の一覧（ヘルプボタンで表示）</summary>
    Protected ReadOnly Property HelpIndexForm As HelpIndexForm
        Get
            Return _helpIndexForm
        End Get
    End Property

    ''' <summary>
    ''' HelpIndexForm is set only while this runs: SetHelpIndexes fills it, the dialog is shown
    ''' modally, then the reference is cleared and the form is disposed.
    ''' </summary>
    Protected Sub HelpToolStripButtonClickEvent(ByVal sender As Object, ByVal e As EventArgs)
        Using form As New HelpIndexForm
            _helpIndexForm = form
            Me.SetHelpIndexes()
            form.ShowDialog(Me)
            _helpIndexForm = Nothing
        End Using
    End Sub

    Protected Overridable Sub InitializeMainWindow()
    End Sub

    ''' <summary>作業ページを表示するコントロール</summary>
    Public Overridable ReadOnly Property ContainerWindow As Control
        Get
            ' Requires the split container, so a derived container must override this property.
            Return _splitContainer.Panel2
        End Get
    End Property

    ''' <summary>
    ''' newWorkPage を表示する前に呼ばれ、ページメニューを作り直してそのページのボタンをチェックします。
    ''' </summary>
    Public Overridable Sub InitializeContainer(ByVal newWorkPage As WorkPage)
        ' Runs for every container, before the check for the page menu, so derived containers
        ' without the menu still get it.
        Me.InitializeMainWindow()
        If _pagesToolStrip Is Nothing Then Return

        Dim document As Document = _root.ActiveDocument
        ' And evaluates both sides. Only the button's text and image change; its click action
        ' stays the same.
        If document.Properties.ProjectFileMode = ProjectFileModeKeys.新規 And document.Properties.Evaluated() Then
            _returnButton.Text = "メインメニューへ"
            _returnButton.Image = My.Resources.FolderOpen
        Else
            _returnButton.Text = "保存してメインメニューへ"
            _returnButton.Image = My.Resources.SaveDocument
        End If

        ' The menu is rebuilt each time, so the checked button always matches newWorkPage.
        _pagesToolStrip.Items.Clear()
        Dim label As New ToolStripLabel(_containerKey.ToString().Replace("_", " "))
        label.BackColor = _menuToolStripLabelBackColor
        label.ForeColor = _menuToolStripLabelForeColor
        label.Margin = New Padding(label.Margin.Left, _menuToolStripItemLargeMargin, label.Margin.Right, label.Margin.Bottom)
        label.Padding = New Padding(_menuToolStripItemPaddingAll)
        _pagesToolStrip.Items.Add(label)
        ' One button per page key of this container, labelled from the shared display item types.
        For Each key As WorkPageKeys In WorkPageCollection.GetPageKeys(_containerKey)
            Dim button As New ToolStripButton(FixedDatas.DisplayItemTypes.Item(key).Text)
            button.TextAlign = ContentAlignment.MiddleLeft
            button.Padding = New Padding(_menuToolStripItemPaddingAll)
            button.BackColor = _menuToolStripButtonBackColor
            button.Checked = (newWorkPage.Key = key)
            ' The command is stored in Tag and read back in the click handler, so each button runs
            ' its own page's command and then refreshes the title.
            button.Tag = _root.Commands.GetCommandFromWorkPageKey(key)
            AddHandler button.Click, Sub(sender, e)
                                         DirectCast(DirectCast(sender, ToolStripItem).Tag, Belsara.CommandObjects.Command).Click()
                                         _root.MainWindow.RefreshTitle()
                                     End Sub
            _pagesToolStrip.Items.Add(button)
        Next
    End Sub

    ''' <summary>ヘルプボタンで表示する項目を HelpIndexForm に加えます。</summary>
    Protected Overridable Sub SetHelpIndexes()
    End Sub

    Public Overridable Sub SetMenuSplitterPaneWidth(ByVal value As Integer)
        ' Zero or negative widths are ignored, as are containers that have no split container.
        If value > 0 AndAlso _splitContainer IsNot Nothing Then _splitContainer.SplitterDistance = value
    End Sub

    Private Sub CreateControls()
        ' Fixing Panel1 keeps the menu width unchanged when the form is resized.
        _splitContainer = New SplitContainer With {.Dock = DockStyle.Fill, .FixedPanel = FixedPanel.Panel1}
        _splitContainer.Panel2.BackColor = SystemColors.AppWorkspace
        _pagesToolStrip = New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden,
            .LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow, .Renderer = New CustomizedRenderer(New CustomizedColorTable())}
        _splitContainer.Panel1.Controls.Add(_pagesToolStrip)
        _returnButton = New ToolStripButton("保存してメインメニューへ")
        ' The button always calls ReturnMainMenu on the active document's work pages, whatever
        ' text it shows.
        AddHandler _returnButton.Click, Sub() _root.ActiveDocument.WorkPages.ReturnMainMenu()
        Dim helpButton As New ToolStripButton("操作方法の表示", My.Resources.Help) With {.Alignment = ToolStripItemAlignment.Right}
        AddHandler helpButton.Click, AddressOf Me.HelpToolStripButtonClickEvent
        Dim toolStrip As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Renderer = New CustomizedRenderer(New CustomizedColorTable())}
        toolStrip.Items.AddRange({_returnButton, helpButton})
        Me.Controls.Add(_splitContainer)
        ' The toolbar is added after the fill-docked split container, so it takes the top edge and
        ' the split container fills the rest.
        Me.Controls.Add(toolStrip)
        ' 幅は表示の後で（ApplicationContainer と同じく前回の幅、なければ 216）
        AddHandler Me.Load, Sub()
                                ' A saved width of 0 or less falls back to 216.
                                _splitContainer.SplitterDistance = If(_root.AppConfig.MenuSplitterPaneWidth > 0, _root.AppConfig.MenuSplitterPaneWidth, 216)
                                ' The handler is attached only after the first width is set, so
                                ' that assignment is not saved. Later moves of the splitter update
                                ' AppConfig.
                                AddHandler _splitContainer.SplitterMoved, Sub() _root.AppConfig.MenuSplitterPaneWidth = _splitContainer.SplitterDistance
                            End Sub
    End Sub

End Class
