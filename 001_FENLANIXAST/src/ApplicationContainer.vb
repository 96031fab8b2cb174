Imports System.CodeDom
Imports Belsara.CommandObjects
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports System.Xml
Imports System.IO
Imports Belsara.BaseCollections

''' <summary>
''' Hosts the application-form work pages in a split container. The left pane holds a page menu that
''' is rebuilt for each page, and the right pane hosts the page itself. The main toolbar returns to
''' the main menu and has two XML import buttons. Each import overwrites the active document's
''' applicant summary, construction outline and building sections. Every navigation from either
''' strip raises BeforeMenuButtonClick first, so listeners can keep the user on the current page.
''' </summary>
Public Class ApplicationContainer
    Inherits ContainerFormBase

    ''' <summary>
    ''' Builds the controls only. The return and help handlers and the custom renderers are set up
    ''' only by the other constructor.
    ''' </summary>
    Public Sub New()
        ' _initializing keeps its field default of False here. A SplitterMoved event raised while
        ' these controls are laid out is therefore not filtered out, as it is in the other
        ' constructor.
        Me.InitializeComponent()
    End Sub

    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        ' The base constructor receives root and the container key before any control exists. The
        ' renderers and handlers below are attached only once InitializeComponent has created the
        ' controls they refer to.
        MyBase.New(root, containerKeyValue)
        ' Set before InitializeComponent, so splitter events fired while the controls are laid out
        ' are ignored.
        _initializing = True
        Me.InitializeComponent()
        ' The designer sets System rendering. Both strips are switched here to the custom
        ' renderer, each with its own instance.
        Me._mainToolStrip.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ' Each strip gets a new CustomizedRenderer with its own CustomizedColorTable. Changing the
        ' colour table of one strip therefore cannot affect the other.
        Me._mainToolStrip.Renderer = New CustomizedRenderer(New CustomizedColorTable())
        Me.workPagesToolStrip.RenderMode = ToolStripRenderMode.ManagerRenderMode
        Me.workPagesToolStrip.Renderer = New CustomizedRenderer(New CustomizedColorTable())
        ' The return button takes the same path as a menu button that has no command:
        ' BeforeMenuButtonClick first, then the return to the main menu unless a listener
        ' cancelled.
        AddHandler _returnMenuToolStripButton.Click, AddressOf Me.ReturnButtonClicked
        ' Handlers are added with AddHandler rather than Handles. They therefore exist only on
        ' instances built through this constructor, not on ones built by the parameterless one.
        AddHandler _helpToolStripButton.Click, AddressOf Me.HelpToolStripButtonClickEvent
        ' The flag is cleared only after the controls are built. From here on, every splitter move
        ' is stored in AppConfig, including one caused when Load restores the saved width.
        _initializing = False
    End Sub

    Protected Overrides Sub InitializeMainWindow()
        Dim currentMainWindow As MainWindow = Me._Root.MainWindow
        '### ダミー ###
        currentMainWindow = Nothing
        '###############
    End Sub

    ''' <summary>
    ''' Work pages are hosted in the right-hand pane of the split container, beside the page menu.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerWindow() As System.Windows.Forms.Control
        Get
            ' Callers that ask for the container window receive this inner panel rather than the
            ' form, so work pages are placed beside the menu and not over it.
            Return Me._workPagePanePanel
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the toolbar state and the left-hand page menu for the given page, and marks that
    ''' page's button as checked. The menu depends on ProjectFileMode. 変更 puts 変更の概要 first. 建設 and
    ''' 変更建設 add 申請する工事の概要. 変更建設 also adds 変更の概要 at the end.
    ''' </summary>
    Public Overrides Sub InitializeContainer(ByVal newWorkPage As WorkPage)
        ' The base call runs before anything here. Whatever it does for the new page is in place
        ' before the return button and the page menu are rebuilt below.
        MyBase.InitializeContainer(newWorkPage)
        ' Layout is suspended while many item properties change and items are added.
        ' ResumeLayout(True) at the end then performs one forced layout instead of one per
        ' addition.
        Me.SuspendLayout()

        ' A new document that has already been evaluated returns to the menu without the save
        ' wording or icon. Every other case keeps the save wording. Both conditions are always
        ' evaluated because And is used.
        If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.新規 And _
           Me._root.ActiveDocument.Properties.Evaluated() = True Then
            ' For example, a 新規 document whose Evaluated() returns True gets メインメニューへ with the
            ' folder icon. The same document before evaluation, and every 変更, 建設 or 変更建設 document,
            ' gets 保存してメインメニューへ with the save icon.
            Me._returnMenuToolStripButton.Text = "メインメニューへ"
            _returnMenuToolStripButton.Image = My.Resources.FolderOpen
        Else
            Me._returnMenuToolStripButton.Text = "保存してメインメニューへ"
            _returnMenuToolStripButton.Image = My.Resources.SaveDocument
        End If

        ' The 建設評価申請書 import button and its separator are always hidden. The separator in front of
        ' the XML import copies that hidden state.
        Me._importToolStripSeparator.Visible = False
        Me._importToolStripButton.Visible = False

        ' The caption is assigned on every rebuild, so the text given in the designer never shows
        ' once a page has been opened.
        Me._importXMLStripButton.Text = "確認申請ツールのインポート"
        Me._importXmlStripSeparator.Visible = Me._importToolStripButton.Visible

        Me._importSavingXMLStripButton.Text = "省エネ計画書作成ツールからインポート"
        ' Only the separator of the 省エネ計画書作成ツール import is hidden. This method never changes the
        ' visibility of the button itself, so the button keeps whatever the designer gave it.
        Me._importSavingXmlStripSeparator.Visible = False

        '==========================================================
        '作業画面用ツールストリップ内容設定
        '==========================================================
        With Me.workPagesToolStrip.Items
            ' Clearing drops the previous buttons together with their handlers, so handlers are
            ' attached only to the buttons built in this call.
            .Clear()
            'セパレータ
            Dim newToolStripSeparator As ToolStripSeparator
            Dim newToolStripButton As ToolStripButton
            Dim newToolStripLabel As ToolStripLabel = Nothing

            newToolStripButton = Nothing
            newToolStripSeparator = Nothing

            ' The separator and the heading label are the only items that get
            ' _menuToolStripItemLargeMargin as a top margin. Every button below gets a top margin
            ' of 0, so the buttons stack directly under the heading.
            newToolStripSeparator = New ToolStripSeparator
            newToolStripSeparator.Margin = New Padding(newToolStripSeparator.Margin.Left, _
                                                       _menuToolStripItemLargeMargin, _
                                                       newToolStripSeparator.Margin.Right, _
                                                       newToolStripSeparator.Margin.Bottom)
            .Add(newToolStripSeparator)

            ' The heading is a ToolStripLabel, not a ToolStripButton. The handler loop at the end
            ' therefore skips it, and clicking it does nothing.
            newToolStripLabel = New ToolStripLabel("申請情報")
            newToolStripLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            newToolStripLabel.BackColor = _menuToolStripLabelBackColor
            newToolStripLabel.ForeColor = _menuToolStripLabelForeColor
            newToolStripLabel.AutoSize = True
            newToolStripLabel.Margin = New Padding(newToolStripLabel.Margin.Left, _
                                                   _menuToolStripItemLargeMargin, _
                                                   newToolStripLabel.Margin.Right, _
                                                   newToolStripLabel.Margin.Bottom)
            ' _menuToolStripItemPaddingAll is applied to the label and to every button, so all
            ' menu entries share the same inner spacing.
            newToolStripLabel.Padding = New Padding(_menuToolStripItemPaddingAll)
            .Add(newToolStripLabel)

            ' In 変更 mode the change summary is the first button. In 変更建設 mode it is the last one.
            ' No mode satisfies both conditions, so the button never appears twice in one rebuild.
            If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                newToolStripButton = New ToolStripButton
                newToolStripButton.Text = "変更の概要"
                newToolStripButton.Padding = New Padding(_menuToolStripItemPaddingAll)
                newToolStripButton.Margin = New Padding(newToolStripButton.Margin.Left, _
                                                        0, _
                                                        newToolStripButton.Margin.Right, _
                                                        newToolStripButton.Margin.Bottom)
                newToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                newToolStripButton.BackColor = _menuToolStripButtonBackColor
                ' Each button compares the new page's key with its own page key. Since the mode
                ' tests never add the same page twice, at most one button is checked after a
                ' rebuild.
                If newWorkPage.Key = WorkPageKeys.申請書_変更概要 Then
                    newToolStripButton.Checked = True
                End If
                ' The Tag carries the Command that opens this page, and ButtonClicked runs it.
                newToolStripButton.Tag = Me._Root.Commands.GetCommandFromWorkPageKey(WorkPageKeys.申請書_変更概要)
                .Add(newToolStripButton)
            End If

            ' The applicant and building buttons are added in every mode, so they are the only two
            ' menu entries a 新規 document shows.
            newToolStripButton = New ToolStripButton
            ' These two captions come from FixedDatas.DisplayItemTypes, keyed by the page. The
            ' conditional buttons use fixed Japanese text instead.
            newToolStripButton.Text = FixedDatas.DisplayItemTypes.Item(WorkPageKeys.申請書_申請者等の概要).Text
            newToolStripButton.Padding = New Padding(_menuToolStripItemPaddingAll)
            newToolStripButton.Margin = New Padding(newToolStripButton.Margin.Left, _
                                                     0, _
                                                     newToolStripButton.Margin.Right, _
                                                     newToolStripButton.Margin.Bottom)
            newToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            newToolStripButton.BackColor = _menuToolStripButtonBackColor
            If newWorkPage.Key = WorkPageKeys.申請書_申請者等の概要 Then
                newToolStripButton.Checked = True
            End If
            ' The Tag is whatever the Commands collection returns for the page key. The loop at
            ' the end decides from this Tag which click handler the button receives.
            newToolStripButton.Tag = Me._Root.Commands.GetCommandFromWorkPageKey(WorkPageKeys.申請書_申請者等の概要)
            .Add(newToolStripButton)

            newToolStripButton = New ToolStripButton
            newToolStripButton.Text = FixedDatas.DisplayItemTypes.Item(WorkPageKeys.申請書_建築物に関する事項).Text
            newToolStripButton.Padding = New Padding(_menuToolStripItemPaddingAll)
            newToolStripButton.Margin = New Padding(newToolStripButton.Margin.Left, _
                                                        0, _
                                                        newToolStripButton.Margin.Right, _
                                                        newToolStripButton.Margin.Bottom)
            newToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            newToolStripButton.BackColor = _menuToolStripButtonBackColor
            If newWorkPage.Key = WorkPageKeys.申請書_建築物に関する事項 Then
                newToolStripButton.Checked = True
            End If
            newToolStripButton.Tag = Me._Root.Commands.GetCommandFromWorkPageKey(WorkPageKeys.申請書_建築物に関する事項)
            .Add(newToolStripButton)

            ' Or evaluates both comparisons, so the mode property is read twice. Either 建設 or 変更建設
            ' adds the construction outline button.
            If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 Or _
                Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                ' This is the only menu entry for the construction outline page. In 新規 and 変更
                ' modes the page has no button.
                newToolStripButton = New ToolStripButton
                newToolStripButton.Text = "申請する工事の概要"
                newToolStripButton.Padding = New Padding(_menuToolStripItemPaddingAll)
                newToolStripButton.Margin = New Padding(newToolStripButton.Margin.Left, _
                                                        0, _
                                                        newToolStripButton.Margin.Right, _
                                                        newToolStripButton.Margin.Bottom)
                newToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                newToolStripButton.BackColor = _menuToolStripButtonBackColor
                If newWorkPage.Key = WorkPageKeys.申請書_申請する工事の概要 Then
                    newToolStripButton.Checked = True
                End If
                newToolStripButton.Tag = Me._Root.Commands.GetCommandFromWorkPageKey(WorkPageKeys.申請書_申請する工事の概要)
                .Add(newToolStripButton)
            End If

            ' 変更建設 is the only mode that reaches both this block and the one above. Its menu
            ' therefore ends with the construction outline followed by the change summary.
            If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
                newToolStripButton = New ToolStripButton
                newToolStripButton.Text = "変更の概要"
                newToolStripButton.Padding = New Padding(_menuToolStripItemPaddingAll)
                newToolStripButton.Margin = New Padding(newToolStripButton.Margin.Left, _
                                                         0, _
                                                         newToolStripButton.Margin.Right, _
                                                         newToolStripButton.Margin.Bottom)
                newToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                newToolStripButton.BackColor = _menuToolStripButtonBackColor
                If newWorkPage.Key = WorkPageKeys.申請書_変更概要 Then
                    newToolStripButton.Checked = True
                End If
                newToolStripButton.Tag = Me._Root.Commands.GetCommandFromWorkPageKey(WorkPageKeys.申請書_変更概要)
                .Add(newToolStripButton)
            End If


            Dim toolItem As ToolStripItem

            ' A button whose Tag is Nothing returns to the main menu instead of opening a page.
            ' This happens if GetCommandFromWorkPageKey gave Nothing. Labels and separators get no
            ' handler.
            For Each toolItem In workPagesToolStrip.Items
                ' The handlers are assigned only after every item has been added. The order of the
                ' Add calls fixes the menu order but plays no part in which handler a button
                ' receives.
                If TypeOf toolItem Is ToolStripButton Then
                    If toolItem.Tag Is Nothing Then
                        AddHandler DirectCast(toolItem, ToolStripButton).Click, AddressOf Me.ReturnButtonClicked
                    Else
                        ' ButtonClicked checks the Tag again at click time, so a Tag replaced
                        ' after this loop is still tested before it is run.
                        AddHandler DirectCast(toolItem, ToolStripButton).Click, AddressOf Me.ButtonClicked
                    End If
                End If
            Next
        End With
        '==========================================================
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Raised before the current page is left. All handlers share the one ByRef flag. Any handler
    ''' can set it to True to keep the user on the page, and a later handler can set it back.
    ''' </summary>
    Public Event BeforeMenuButtonClick(ByRef cancel As Boolean)
    ''' <summary>
    ''' This handler serves the main toolbar's return button and any menu button whose Tag is
    ''' Nothing. cancel starts as False, so with no subscribers the return always goes ahead.
    ''' </summary>
    Private Sub ReturnButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cancel As Boolean = False
        RaiseEvent BeforeMenuButtonClick(cancel)

        If cancel = False Then
            ' The whole action is handed to the active document's work-page collection. This class
            ' makes no other call when returning.
            Me._root.ActiveDocument.WorkPages.ReturnMainMenu()
        End If
    End Sub

    ''' <summary>
    ''' A button whose Tag is not a Command does nothing and raises no event.
    ''' </summary>
    Private Sub ButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' DirectCast assumes the sender is a ToolStripButton. In this class only the menu loop
        ' wires buttons to this handler, and it does so only for ToolStripButton items.
        Dim toolStripButton As ToolStripButton = DirectCast(sender, ToolStripButton)
        ' The Tag is checked before the event is raised. Listeners are asked whether the page may
        ' be left only when there is a command to run.
        If TypeOf toolStripButton.Tag Is Command Then
            Dim cancel As Boolean = False
            RaiseEvent BeforeMenuButtonClick(cancel)
            If cancel = False Then
                ' The command stored when the menu was built is run. With the commands in this
                ' class, that opens the page the button stands for.
                DirectCast(toolStripButton.Tag, Command).Click()
                ' The title is refreshed after the command, so it reflects the page just opened
                ' unless a handler cancelled.
                Me._root.MainWindow.RefreshTitle()
            End If
        End If
    End Sub


    ''' <summary>
    ''' 変更の概要 help is added in every mode except 新規, including 建設.
    ''' </summary>
    Protected Overrides Sub SetHelpIndexes()
        ' The base topics are added first. The five topics below, and the optional sixth, follow
        ' them in HelpIndexForm's list.
        MyBase.SetHelpIndexes()
        With Me.HelpIndexForm
            ' Each topic is added with an empty string as its second argument.
            .AddItem(HelpTopicIDs.申請書の作成, "")
            .AddItem(HelpTopicIDs.申請者等の概要, "")
            .AddItem(HelpTopicIDs.性能表示項目の選択, "")
            .AddItem(HelpTopicIDs.代表者以外の申請者等の概要, "")
            .AddItem(HelpTopicIDs.建築物に関する事項, "")
            If Me.Root.ActiveDocument.Properties.ProjectFileMode <> Belsara.DocumentObjects.ProjectFileModeKeys.新規 Then
                .AddItem(HelpTopicIDs.変更の概要, "")
            End If

        End With
    End Sub

    ''' <summary>
    ''' True only while the constructor builds the controls, so layout changes made then are not
    ''' stored as the user's menu width.
    ''' </summary>
    Private _initializing As Boolean = False
    Private Sub _mainSplitContainer_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles _mainSplitContainer.SplitterMoved
        ' The flag is True only around InitializeComponent in the constructor, which is when
        ' designer layout may move the splitter.
        If Me._initializing Then Exit Sub

        ' Stores the width the user drags to, so Load can restore it.
        Me._root.AppConfig.MenuSplitterPaneWidth = Me._mainSplitContainer.SplitterDistance
    End Sub

    Private Sub ApplicationContainer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A stored width of zero or less means none has been saved, and the designer's 216 is
        ' kept.
        If Me._root.AppConfig.MenuSplitterPaneWidth > 0 Then
            ' The width is applied once, when the form loads. _initializing is already False by
            ' then, so a SplitterMoved raised by this assignment stores the same width again.
            Me._mainSplitContainer.SplitterDistance = Me._root.AppConfig.MenuSplitterPaneWidth
        End If
    End Sub

    ''' <summary>
    ''' Lets other code apply a width, with the same positive-only rule that Load uses. Unlike Load,
    ''' it does not read AppConfig, and it does not store the value itself.
    ''' </summary>
    Public Overrides Sub SetMenuSplitterPaneWidth(ByVal value As Integer)
        ' Zero or negative widths are ignored.
        If value > 0 Then Me._mainSplitContainer.SplitterDistance = value
    End Sub

    ''' <summary>
    ''' Shows a file picker that opens in the current folder from AppConfig. The import runs only
    ''' when the user confirms with OK.
    ''' </summary>
    Private Sub _importXMLStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _importXMLStripButton.Click

        Dim OFD As New OpenFileDialog()
        OFD.Multiselect = False
        OFD.InitialDirectory = Me.Root.AppConfig.CurrentFolderPath
        ' DefaultExt is the document's own extension, while the filter lists only *.erirct files.
        OFD.DefaultExt = Document.DefaultFileExtension
        OFD.Filter = "FENLANIX 確認申請ツールデータファイル(*.erirct)|*.erirct"

        ' The imported flag is set and the page refreshed only when the import finished. A
        ' cancelled or failed import has shown its own message and leaves the flag unchanged.
        If OFD.ShowDialog(Me) = DialogResult.OK Then
            If Me.ImportXMLApplicationDocument(OFD.FileName) Then
                ' ConstructionApplicationReportImported is set only after
                ' ImportXMLApplicationDocument returns True. The 省エネ計画書作成ツール import sets the same
                ' flag on success.
                Me._root.ActiveDocument.Properties.ConstructionApplicationReportImported = True
                ' The active page reloads from the values just written, so the user sees the
                ' imported data without leaving the page.
                Me._root.ActiveDocument.ActiveWorkPage.RefreshPage()
                MessageBox.Show("申請書のインポートが正常に終了しました。", _
                                                       Application.ProductName, _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Information)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Replaces the applicant summary, construction outline and building sections of the active
    ''' document with data from a 確認申請ツール file. The user is asked first, because the import clears
    ''' those three sections. Returns True only when the import has run to the end. Every path that
    ''' returns False has already shown its own message, so the caller adds nothing.
    ''' </summary>
    Private Function ImportXMLApplicationDocument(ByVal fileName As String) As Boolean
        ' ret is never set to True. Every early exit returns it as False, and only the last line
        ' of the method returns True.
        Dim ret As Boolean = False

        ' A missing file or a No answer returns before the file is opened.
        If File.Exists(fileName) = False Then
            MessageBox.Show(fileName & vbCrLf & vbCrLf & "ファイルが存在しません。", _
                               Application.ProductName, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            Return ret
        Else
            ' The question names the file and warns that entered application data will be cleared.
            ' Only Yes lets the method continue. No returns False without a further message.
            If MessageBox.Show("ファイル '" & fileName & "'" & vbCrLf & _
                                "をインポートしてもよろしいですか?" & vbCrLf & _
                                "※インポートを行うと、入力済みの申請情報はクリアされます。", _
                                Application.ProductName, _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information) = DialogResult.Yes Then
                'Yesだった場合、インポート処理が開始される
            Else
                Return ret
            End If
        End If

        Dim xdoc As XmlDocument = Nothing
        Try
            xdoc = New XmlDocument()
            ' With no resolver, Load does not fetch external DTDs or entities that the file refers
            ' to.
            xdoc.XmlResolver = Nothing
            xdoc.Load(fileName)
        Catch ex As Exception
            xdoc = Nothing
            MessageBox.Show(fileName & vbCrLf & vbCrLf & "の読み込みに失敗しました。", _
                               Application.ProductName, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            Return ret
        End Try

        ' The wait cursor is set only after the file has loaded. Each later exit, and the normal
        ' end, sets Cursors.Default again.
        Cursor.Current = Cursors.WaitCursor

        '区分と種別の取得
        Dim resKbn As Boolean = False
        Dim resType As Boolean = False
        ' No Nothing check is made on DocumentElement, because XmlDocument.Load does not succeed
        ' on a file without a root element.
        Dim docElem As XmlElement = xdoc.DocumentElement
        Dim nAppNode As XmlNode = Nothing

        ' The file is accepted only if the 基本情報 block has 基本_区分 = "1" and 基本_種別 = "1" or "4". If
        ' the block is missing, both flags stay False and the file is rejected.
        nAppNode = docElem.SelectSingleNode(SupportToolNodeName.基本情報)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.基本_区分
                        ' The comparison is an exact string match on InnerXml, so surrounding
                        ' whitespace or a leading zero fails it.
                        If xchildNode.InnerXml = "1" Then resKbn = True
                    Case SupportToolNodeName.基本_種別
                        ' Or evaluates both comparisons, so 種別 "1" and "4" are treated alike. Any
                        ' other 種別 leaves resType False.
                        If xchildNode.InnerXml = "1" Or xchildNode.InnerXml = "4" Then resType = True
                End Select
                ' The loop stops as soon as both conditions have been met; the remaining children
                ' are not read.
                If resKbn = True Then
                    If resType = True Then Exit For
                End If
            Next
        End If

        'インポートはできない状態になったら処理ループ終了
        If resKbn = False Or resType = False Then
            nAppNode = Nothing
            docElem = Nothing
            xdoc = Nothing
            Cursor.Current = Cursors.Default
            MessageBox.Show(fileName & vbCrLf & vbCrLf & _
                "はファイル形式が違うか、又はインポート対象外です。" & _
                "区分・申請書種別を確認ください。", _
                Application.ProductName, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return ret
        End If

        '============================================================
        'データ取得に使用するノード
        '============================================================
        nAppNode = docElem.SelectSingleNode(SupportToolNodeName.確認申請書_建築物)
        Dim nApp As XmlElement = Nothing
        If nAppNode IsNot Nothing Then
            nApp = DirectCast(nAppNode, XmlElement)
            nAppNode = Nothing
        Else
            'ノードが見つからない場合
            docElem = Nothing
            xdoc = Nothing
            Cursor.Current = Cursors.Default
            MessageBox.Show(fileName & vbCrLf & vbCrLf & _
                "には、申請に関するデータが存在しませんでした。", _
                Application.ProductName, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return ret
        End If

        '変更建設では、構造一部を保存しておく
        Dim kouzou As String = Me._root.ActiveDocument.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.構造)
        Dim ippan As String = Me._root.ActiveDocument.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.一部)

        '============================================================
        '出力
        '============================================================
        Me._root.ActiveDocument.ApplicationSummary.Clear()
        Me._root.ActiveDocument.ApplicationConstructionOutline.Clear()
        Me._root.ActiveDocument.ApplicationBuilding.Clear()

        ' These are the objects just cleared, so writes through them change the active document's
        ' sections directly.
        Dim summary As DocumentApplicationSummary = Me._root.ActiveDocument.ApplicationSummary
        Dim construction As DocumentApplicationConstructionOutline = Me._root.ActiveDocument.ApplicationConstructionOutline
        Dim building As DocumentApplicationBuilding = Me._root.ActiveDocument.ApplicationBuilding

        '変更建設では、構造一部を構造一部に戻す
        If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Or _
           Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
            ' The restore covers both 変更 and 変更建設 and runs before any file value is written.
            ' Nothing later in this method writes 構造 or 一部, so the saved values stand.
            building.SetValue(DocumentApplicationBuildingKeys.構造, kouzou)
            building.SetValue(DocumentApplicationBuildingKeys.一部, ippan)
        End If

        '============================================================
        '第一面
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第一面)
        If nAppNode IsNot Nothing Then
            ' Values are copied with InnerXml. Characters stored as entities in the file, such as
            ' &amp;, therefore arrive in their escaped form, and any nested markup is copied as
            ' text. An element that appears twice is written twice, and the later one wins.
            For Each xMainSubNode As XmlElement In nAppNode.ChildNodes
                Select Case xMainSubNode.Name

                    ' Only the company and personal name of the main applicant are taken; any
                    ' other children are ignored.
                    Case SupportToolNodeName.申請者
                        ' The main applicant's values go to fixed keys. A second 申請者 element would
                        ' overwrite the first one's values.
                        For Each applicattant As XmlElement In xMainSubNode.ChildNodes
                            Select Case applicattant.Name
                                Case SupportToolNodeName.申請者_会社名
                                    summary.SetValue(DocumentApplicationSummaryKeys.申請者会社名, applicattant.InnerXml)
                                Case SupportToolNodeName.申請者_氏名
                                    summary.SetValue(DocumentApplicationSummaryKeys.申請者氏名, applicattant.InnerXml)
                            End Select
                        Next

                    Case SupportToolNodeName.その他の申請者
                        For Each applicattant As XmlElement In xMainSubNode.ChildNodes

                            ' These are reset for every child, so an entry that lacks a field
                            ' writes an empty string for it.
                            Dim applicantNumber As String = ""
                            Dim kName As String = ""
                            Dim sName As String = ""

                            ' Only children named 他の申請者 are read. Any other child of その他の申請者 is
                            ' skipped.
                            Select Case applicattant.Name
                                Case SupportToolNodeName.他の申請者
                                    For Each apConstruction As XmlElement In applicattant.ChildNodes
                                        Select Case apConstruction.Name
                                            Case SupportToolNodeName.他の申請者_番号
                                                applicantNumber = apConstruction.InnerXml
                                            Case SupportToolNodeName.申請者_会社名
                                                kName = apConstruction.InnerXml
                                            Case SupportToolNodeName.申請者_氏名
                                                sName = apConstruction.InnerXml
                                        End Select
                                    Next

                                    ' Additional applicants are numbered from 1 here, whereas the
                                    ' other lists in this method start at 2. Numbers outside 1 to
                                    ' 5 are dropped.
                                    Select Case applicantNumber
                                        ' For example, an entry with 番号 3 fills 申請者３会社名 and 申請者３氏名
                                        ' from that entry's own 会社名 and 氏名 children.
                                        Case "1"
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者１会社名, kName)
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者１氏名, sName)
                                        Case "2"
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者２会社名, kName)
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者２氏名, sName)
                                        Case "3"
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者３会社名, kName)
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者３氏名, sName)
                                        Case "4"
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者４会社名, kName)
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者４氏名, sName)
                                        Case "5"
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者５会社名, kName)
                                            summary.SetValue(DocumentApplicationSummaryKeys.申請者５氏名, sName)
                                    End Select

                            End Select
                        Next
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '第二面
        '============================================================
        '建築主
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.建築主)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.建築主_会社名カナ
                        ' The main owner's ten fields go to individually named keys. Only the
                        ' additional owners below use the enum-range write.
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主会社名フリガナ, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_会社名
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主会社名, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_氏名カナ
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主氏名フリガナ, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_氏名
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主氏名, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_郵便番号
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主郵便番号, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_都道府県
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_市区郡
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_区町村
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_番地
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主番地, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_電話番号
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主電話番号, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        'その他の建築主
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.その他の建築主)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.他の建築主

                        Dim dList As New Dictionary(Of Integer, String)
                        ' Index 0 holds the entry number, and 1 to 10 hold the fields in the order
                        ' they are written to the summary keys. Every slot starts as an empty
                        ' string, so a field missing from the entry is written as empty rather
                        ' than skipped.
                        For i As Integer = 0 To 10
                            dList.Add(i, "")
                        Next

                        ' Fields are matched by element name, so their order inside an entry does
                        ' not matter. An unrecognised child is ignored.
                        For Each sumNode As XmlElement In xchildNode.ChildNodes
                            Select Case sumNode.Name
                                Case SupportToolNodeName.他の建築主_番号
                                    dList(0) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_会社名カナ
                                    dList(1) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_会社名
                                    dList(2) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_氏名カナ
                                    dList(3) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_氏名
                                    dList(4) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_郵便番号
                                    dList(5) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_都道府県
                                    dList(6) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_市区郡
                                    dList(7) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_区町村
                                    dList(8) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_番地
                                    dList(9) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_電話番号
                                    dList(10) = sumNode.InnerXml
                            End Select
                        Next

                        'データのインサート
                        Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
                        Dim endKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None

                        ' dList(0) is the entry's own number. "2" is the first additional owner
                        ' (建築主１) and "6" is 建築主５, because number 1 is the main owner imported
                        ' above. Any other number, including "1" or an empty one, is skipped
                        ' without a message. If two entries carry the same number, the later one
                        ' overwrites the earlier.
                        Select Case dList(0)
                            Case "2"
                                startKey = DocumentApplicationSummaryKeys.建築主１会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主１電話番号
                            Case "3"
                                startKey = DocumentApplicationSummaryKeys.建築主２会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主２電話番号
                            Case "4"
                                startKey = DocumentApplicationSummaryKeys.建築主３会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主３電話番号
                            Case "5"
                                startKey = DocumentApplicationSummaryKeys.建築主４会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主４電話番号
                            Case "6"
                                startKey = DocumentApplicationSummaryKeys.建築主５会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主５電話番号
                        End Select

                        ' Each Case above sets startKey and endKey together, so the two checks
                        ' pass or fail together.
                        If startKey <> DocumentApplicationSummaryKeys.None Then

                            If endKey <> DocumentApplicationSummaryKeys.None Then

                                ' value indexes dList while i walks the enum. For number 4, the
                                ' range starts at 建築主３会社名フリガナ. The first pass writes dList(1) and
                                ' the tenth writes dList(10). value then becomes 11, which exceeds
                                ' dList.Count - 1 = 10, and the loop exits.
                                Dim value As Integer = 1

                                ' dList(1) onward is written to consecutive enum values starting
                                ' at startKey. This relies on each owner's keys from 会社名フリガナ to
                                ' 電話番号 being contiguous in DocumentApplicationSummaryKeys and
                                ' declared in the same order as dList indices 1 to 10. The counter
                                ' ends the loop once dList(10) has been written, so keys beyond
                                ' the tenth in the range are never set.
                                For i As DocumentApplicationSummaryKeys = startKey To endKey
                                    summary.SetValue(i, dList(value))
                                    value += 1
                                    If value > dList.Count - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If

                        End If
                        ' The dictionary is local to this entry. Each entry builds a fresh one, so
                        ' no value carries over to the next owner.
                        dList.Clear()
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '代理者
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.代理者)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    ' Only name, office name, postal code, address parts and telephone number are
                    ' read for the agent. The grade and registration elements that the designer
                    ' block reads are not looked up here.
                    Case SupportToolNodeName.代設監_氏名
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者氏名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所名
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者会社名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_郵便番号
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者郵便番号, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_都道府県
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_市区郡
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_区町村
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_番地
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者番地, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_電話番号
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者電話番号, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '設計者
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.設計者)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.代設監_種別
                        ' Only the exact strings 一級 and 二級 are recognised. Any other grade, or an
                        ' empty value, is stored as an empty string.
                        Dim value As String = If(xchildNode.InnerXml = "一級", "1", If(xchildNode.InnerXml = "二級", "2", ""))
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者資格, value)
                    ' 代設監_建設業許可 fills 設計者資格入力, and 代設監_事務所建設業許可 fills 設計者事務所名入力. Both are copied
                    ' unchanged as text.
                    Case SupportToolNodeName.代設監_建設業許可
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者資格入力, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_登録番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者登録, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_氏名
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者氏名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所種別
                        ' The office grade uses the same mapping as the personal grade: 一級 becomes
                        ' "1", 二級 becomes "2", anything else becomes an empty string.
                        Dim value As String = If(xchildNode.InnerXml = "一級", "1", If(xchildNode.InnerXml = "二級", "2", ""))
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者事務所資格, value)
                    Case SupportToolNodeName.代設監_事務所建設業許可
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者事務所名入力, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所登録番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者知事登録, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所名
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者事務所名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_郵便番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者郵便番号, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_都道府県
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_市区郡
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_区町村
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_番地
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者番地, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_電話番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者電話番号, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        'その他の設計者情報
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.その他の設計者)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.他の設計者


                        Dim dList As New Dictionary(Of Integer, String)
                        ' Slots 2 and 6 receive the grade already converted to "1", "2" or "", so
                        ' the summary gets the same codes as the main designer.
                        For i As Integer = 0 To 14
                            dList.Add(i, "")
                        Next

                        ' A field that appears twice in one entry keeps its later value, because
                        ' its slot is simply reassigned.
                        For Each sumNode As XmlElement In xchildNode.ChildNodes
                            Select Case sumNode.Name
                                Case SupportToolNodeName.他の設計者_番号
                                    dList(0) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_氏名
                                    dList(1) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_種別
                                    dList(2) = If(sumNode.InnerXml = "一級", "1", If(sumNode.InnerXml = "二級", "2", ""))
                                Case SupportToolNodeName.代設監_建設業許可
                                    dList(3) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_登録番号
                                    dList(4) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_事務所名
                                    dList(5) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_事務所種別
                                    dList(6) = If(sumNode.InnerXml = "一級", "1", If(sumNode.InnerXml = "二級", "2", ""))
                                Case SupportToolNodeName.代設監_事務所建設業許可
                                    dList(7) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_事務所登録番号
                                    dList(8) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_郵便番号
                                    dList(9) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_都道府県
                                    dList(10) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_市区郡
                                    dList(11) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_区町村
                                    dList(12) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_番地
                                    dList(13) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_電話番号
                                    dList(14) = sumNode.InnerXml
                            End Select
                        Next

                        'データのインサート
                        Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
                        Dim endKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None

                        ' The numbering is the same as for owners: "2" to "6" select 設計者１ to 設計者５,
                        ' and any other number is dropped.
                        Select Case dList(0)
                            Case "2"
                                startKey = DocumentApplicationSummaryKeys.設計者１氏名
                                endKey = DocumentApplicationSummaryKeys.設計者１電話番号
                            Case "3"
                                startKey = DocumentApplicationSummaryKeys.設計者２氏名
                                endKey = DocumentApplicationSummaryKeys.設計者２電話番号
                            Case "4"
                                startKey = DocumentApplicationSummaryKeys.設計者３氏名
                                endKey = DocumentApplicationSummaryKeys.設計者３電話番号
                            Case "5"
                                startKey = DocumentApplicationSummaryKeys.設計者４氏名
                                endKey = DocumentApplicationSummaryKeys.設計者４電話番号
                            Case "6"
                                startKey = DocumentApplicationSummaryKeys.設計者５氏名
                                endKey = DocumentApplicationSummaryKeys.設計者５電話番号
                        End Select

                        If startKey <> DocumentApplicationSummaryKeys.None Then
                            If endKey <> DocumentApplicationSummaryKeys.None Then

                                ' For number 2, the range starts at 設計者１氏名. dList(1) goes to 氏名
                                ' and dList(2) to the next key, and so on. After dList(14) is
                                ' written, value is 15, which exceeds dList.Count - 1 = 14, and
                                ' the loop exits.
                                Dim value As Integer = 1

                                ' Fourteen values, dList(1) to dList(14), go to consecutive keys
                                ' from 氏名 to 電話番号. The enum must keep each designer's keys
                                ' contiguous and in the order of the Select above: name, grade,
                                ' registration, number, office, and so on.
                                For i As DocumentApplicationSummaryKeys = startKey To endKey
                                    summary.SetValue(i, dList(value))
                                    value += 1
                                    If value > dList.Count - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        ' The dictionary is local to this entry, so the next designer starts from
                        ' a fresh set of empty slots.
                        dList.Clear()
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '備考
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.備考_名称or工事名)
        ' The whole content of the note element is used both as the applicant note and as the
        ' document's subject name.
        If nAppNode IsNot Nothing Then
            summary.SetValue(DocumentApplicationSummaryKeys.申請者等備考, nAppNode.InnerXml)
            ' SubjectName belongs to Properties, which is not among the cleared sections. When the
            ' note element is absent, the subject name keeps its earlier value.
            Me._root.ActiveDocument.Properties.SubjectName = nAppNode.InnerXml
            nAppNode = Nothing
        End If

        ' Supervisors, contractors and schedule dates are imported only in the 建設 and 変更建設 modes.
        ' In other modes these parts of the file are ignored and the cleared keys stay empty.
        If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 _
         Or _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
            '============================================================
            '工事監理者
            '============================================================
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.工事監理者)
            If nAppNode IsNot Nothing Then
                For Each xchildNode As XmlElement In nAppNode.ChildNodes
                    Select Case xchildNode.Name
                        Case SupportToolNodeName.代設監_種別
                            ' 一級 becomes "1" and 二級 becomes "2". Every other value, including an
                            ' empty element, is stored as an empty string.
                            Dim value As String = If(xchildNode.InnerXml = "一級", "1", If(xchildNode.InnerXml = "二級", "2", ""))
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者資格, value)
                        Case SupportToolNodeName.代設監_建設業許可
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者資格入力, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_登録番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者登録, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_氏名
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者氏名, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_事務所種別
                            Dim value As String = If(xchildNode.InnerXml = "一級", "1", If(xchildNode.InnerXml = "二級", "2", ""))
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者事務所資格, value)
                        Case SupportToolNodeName.代設監_事務所建設業許可
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者事務所名入力, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_事務所登録番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者知事登録, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_事務所名
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者事務所名, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_郵便番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者郵便番号, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_都道府県
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者都道府県, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_市区郡
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者市区郡, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_区町村
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者区町村, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_番地
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者番地, xchildNode.InnerXml)
                        Case SupportToolNodeName.代設監_電話番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事監理者電話番号, xchildNode.InnerXml)
                    End Select
                Next
                nAppNode = Nothing
            End If

            '============================================================
            'その他の工事監理者情報
            '============================================================
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.その他の工事監理者)
            If nAppNode IsNot Nothing Then
                For Each xchildNode As XmlElement In nAppNode.ChildNodes
                    Select Case xchildNode.Name
                        Case SupportToolNodeName.他の監理者


                            ' The layout matches the designer entries: slot 0 is the number, and
                            ' slots 1 to 14 are name, grade, registration and office fields,
                            ' followed by the address and telephone number.
                            Dim dList As New Dictionary(Of Integer, String)
                            For i As Integer = 0 To 14
                                dList.Add(i, "")
                            Next

                            For Each sumNode As XmlElement In xchildNode.ChildNodes
                                Select Case sumNode.Name
                                    Case SupportToolNodeName.他の監理者_番号
                                        dList(0) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_氏名
                                        dList(1) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_種別
                                        dList(2) = If(sumNode.InnerXml = "一級", "1", If(sumNode.InnerXml = "二級", "2", ""))
                                    Case SupportToolNodeName.代設監_建設業許可
                                        dList(3) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_登録番号
                                        dList(4) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_事務所名
                                        dList(5) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_事務所種別
                                        dList(6) = If(sumNode.InnerXml = "一級", "1", If(sumNode.InnerXml = "二級", "2", ""))
                                    Case SupportToolNodeName.代設監_事務所建設業許可
                                        dList(7) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_事務所登録番号
                                        dList(8) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_郵便番号
                                        dList(9) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_都道府県
                                        dList(10) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_市区郡
                                        dList(11) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_区町村
                                        dList(12) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_番地
                                        dList(13) = sumNode.InnerXml
                                    Case SupportToolNodeName.代設監_電話番号
                                        dList(14) = sumNode.InnerXml
                                End Select
                            Next

                            'データのインサート
                            Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
                            Dim endKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None

                            ' "2" to "6" select 工事監理者１ to ５, and any other number is dropped. The
                            ' field order is the same as for designers.
                            Select Case dList(0)
                                Case "2"
                                    startKey = DocumentApplicationSummaryKeys.工事監理者１氏名
                                    endKey = DocumentApplicationSummaryKeys.工事監理者１電話番号
                                Case "3"
                                    startKey = DocumentApplicationSummaryKeys.工事監理者２氏名
                                    endKey = DocumentApplicationSummaryKeys.工事監理者２電話番号
                                Case "4"
                                    startKey = DocumentApplicationSummaryKeys.工事監理者３氏名
                                    endKey = DocumentApplicationSummaryKeys.工事監理者３電話番号
                                Case "5"
                                    startKey = DocumentApplicationSummaryKeys.工事監理者４氏名
                                    endKey = DocumentApplicationSummaryKeys.工事監理者４電話番号
                                Case "6"
                                    startKey = DocumentApplicationSummaryKeys.工事監理者５氏名
                                    endKey = DocumentApplicationSummaryKeys.工事監理者５電話番号
                            End Select

                            ' And evaluates both comparisons. Because each Case sets both keys,
                            ' the result is the same as testing startKey alone.
                            If startKey <> DocumentApplicationSummaryKeys.None And endKey <> DocumentApplicationSummaryKeys.None Then
                                Dim value As Integer = 1

                                ' This relies on each supervisor's keys from 氏名 to 電話番号 being
                                ' contiguous and in the order of dList indices 1 to 14.
                                For i As DocumentApplicationSummaryKeys = startKey To endKey
                                    summary.SetValue(i, dList(value))
                                    value += 1
                                    If value > dList.Count - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If
                            dList.Clear()
                    End Select
                Next
                nAppNode = Nothing
            End If

            '============================================================
            '工事施工者
            '============================================================
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.工事施工者)
            ' Contractors use their own 施工_ element names. 施工_営業所名 becomes 工事施工者会社名, and 施工_建設業許可
            ' and 施工_登録番号 fill the construction licence keys.
            If nAppNode IsNot Nothing Then
                For Each xchildNode As XmlElement In nAppNode.ChildNodes
                    Select Case xchildNode.Name
                        Case SupportToolNodeName.施工_氏名
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者氏名, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_建設業許可
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者建設業の許可, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_登録番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者建設業番号, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_営業所名
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者会社名, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_郵便番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者郵便番号, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_都道府県
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者都道府県, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_市区郡
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者市区郡, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_区町村
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者区町村, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_番地
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者番地, xchildNode.InnerXml)
                        Case SupportToolNodeName.施工_電話番号
                            summary.SetValue(DocumentApplicationSummaryKeys.工事施工者電話番号, xchildNode.InnerXml)
                    End Select
                Next
                nAppNode = Nothing
            End If

            '============================================================
            'その他の工事施工者
            '============================================================
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.その他の工事施工者)
            If nAppNode IsNot Nothing Then
                For Each xchildNode As XmlElement In nAppNode.ChildNodes
                    Select Case xchildNode.Name
                        Case SupportToolNodeName.他の施工者

                            ' Eleven slots, as for owners: the entry number plus ten fields,
                            ' ending with the telephone number in slot 10.
                            Dim dList As New Dictionary(Of Integer, String)
                            For i As Integer = 0 To 10
                                dList.Add(i, "")
                            Next

                            For Each sumNode As XmlElement In xchildNode.ChildNodes
                                Select Case sumNode.Name
                                    Case SupportToolNodeName.他の施工者_番号
                                        dList(0) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_営業所名
                                        dList(1) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_氏名
                                        dList(2) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_建設業許可
                                        dList(3) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_登録番号
                                        dList(4) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_郵便番号
                                        dList(5) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_都道府県
                                        dList(6) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_市区郡
                                        dList(7) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_区町村
                                        dList(8) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_番地
                                        dList(9) = sumNode.InnerXml
                                    Case SupportToolNodeName.施工_電話番号
                                        dList(10) = sumNode.InnerXml
                                End Select
                            Next

                            'データのインサート
                            Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
                            Dim endKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None

                            ' "2" to "6" select 工事施工者１ to ５. For contractors the block starts at
                            ' 会社名, which is why the office name is held in dList(1) ahead of the
                            ' person's name.
                            Select Case dList(0)
                                Case "2"
                                    startKey = DocumentApplicationSummaryKeys.工事施工者１会社名
                                    endKey = DocumentApplicationSummaryKeys.工事施工者１電話番号
                                Case "3"
                                    startKey = DocumentApplicationSummaryKeys.工事施工者２会社名
                                    endKey = DocumentApplicationSummaryKeys.工事施工者２電話番号
                                Case "4"
                                    startKey = DocumentApplicationSummaryKeys.工事施工者３会社名
                                    endKey = DocumentApplicationSummaryKeys.工事施工者３電話番号
                                Case "5"
                                    startKey = DocumentApplicationSummaryKeys.工事施工者４会社名
                                    endKey = DocumentApplicationSummaryKeys.工事施工者４電話番号
                                Case "6"
                                    startKey = DocumentApplicationSummaryKeys.工事施工者５会社名
                                    endKey = DocumentApplicationSummaryKeys.工事施工者５電話番号
                            End Select

                            If startKey <> DocumentApplicationSummaryKeys.None And endKey <> DocumentApplicationSummaryKeys.None Then
                                Dim value As Integer = 1

                                ' This relies on each contractor's keys from 会社名 to 電話番号 being
                                ' contiguous and in the order of dList indices 1 to 10.
                                For i As DocumentApplicationSummaryKeys = startKey To endKey
                                    summary.SetValue(i, dList(value))
                                    value += 1
                                    If value > dList.Count - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If
                            ' The dictionary is local to this entry, so the next contractor starts
                            ' from a fresh set of empty slots.
                            dList.Clear()
                    End Select
                Next
                nAppNode = Nothing
            End If
        End If

        '============================================================
        '第三面
        '============================================================
        '地名地番
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.地名地番)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.三面_都道府県
                        building.SetValue(DocumentApplicationBuildingKeys.地名都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_市区郡
                        building.SetValue(DocumentApplicationBuildingKeys.地名市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_区町村
                        building.SetValue(DocumentApplicationBuildingKeys.地名区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_番地
                        building.SetValue(DocumentApplicationBuildingKeys.地名番地, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '表示都道府県市区郡
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.住居表示)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.三面_都道府県
                        building.SetValue(DocumentApplicationBuildingKeys.表示都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_市区郡
                        building.SetValue(DocumentApplicationBuildingKeys.表示市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_区町村
                        building.SetValue(DocumentApplicationBuildingKeys.表示区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_番地
                        building.SetValue(DocumentApplicationBuildingKeys.表示番地, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '都市計画区域
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.都市計画区域の内外の別等)
        If nAppNode IsNot Nothing Then
            ' Each flag is weighted by its own decimal place so the whole combination can be
            ' matched as one number. 都市計画区域内 is the hundred-thousands digit, 準都市計画区域内 the
            ' ten-thousands, 都市計画区域及び準都市計画区域外 the thousands, and the three subdivision flags are
            ' the hundreds, tens and ones. For example, 都市計画区域内 = 1 with 市街化区域 = 1 gives 100100,
            ' which is stored as 2 below. A flag whose text is not numeric counts as 0.
            Dim column As Integer = 0
            For Each xMainSubNode As XmlElement In nAppNode.ChildNodes
                Select Case xMainSubNode.Name
                    Case SupportToolNodeName.都市計画区域内
                        ' IsNumeric also accepts text such as "1.0", and CInt then turns it into
                        ' 1. Such a flag therefore counts like "1".
                        column += If(IsNumeric(xMainSubNode.InnerXml) = True, CInt(xMainSubNode.InnerXml) * 100000, 0)
                    Case SupportToolNodeName.準都市計画区域内
                        column += If(IsNumeric(xMainSubNode.InnerXml) = True, CInt(xMainSubNode.InnerXml) * 10000, 0)
                    Case SupportToolNodeName.都市計画区域及び準都市計画区域外
                        column += If(IsNumeric(xMainSubNode.InnerXml) = True, CInt(xMainSubNode.InnerXml) * 1000, 0)
                    Case SupportToolNodeName.都市計画区域区分
                        ' The subdivision flags are added only when the in-area flag alone has
                        ' been counted so far. The 都市計画区域区分 element must therefore come after the
                        ' three area flags in the file. If it comes earlier, or if another area
                        ' flag is also set, its children add nothing.
                        If column = 100000 Then
                            For Each xsubNode2 As XmlElement In xMainSubNode.ChildNodes
                                Select Case xsubNode2.Name
                                    Case SupportToolNodeName.市街化区域
                                        column += If(IsNumeric(xsubNode2.InnerXml) = True, CInt(xsubNode2.InnerXml) * 100, 0)
                                    Case SupportToolNodeName.市街化調整区域
                                        column += If(IsNumeric(xsubNode2.InnerXml) = True, CInt(xsubNode2.InnerXml) * 10, 0)
                                    Case SupportToolNodeName.区域区分非設定
                                        column += If(IsNumeric(xsubNode2.InnerXml) = True, CInt(xsubNode2.InnerXml) * 1, 0)
                                End Select
                            Next
                        End If
                End Select
            Next
            Dim value As Short = 0
            ' Any total not listed here stores "0". That includes all flags zero, several area
            ' flags set at once, and flag values other than 0 or 1; a value of 2 for the in-area
            ' flag gives 200000. The only mixed subdivision accepted is 市街化区域 with 市街化調整区域
            ' (100110), which is stored as 23.
            Select Case column
                ' For example, only 準都市計画区域内 = 1 gives 10000, which is stored as 5. 都市計画区域内 = 1
                ' with 区域区分非設定 = 1 gives 100001, which is stored as 4.
                Case 100000
                    value = 1
                Case 100100
                    value = 2
                Case 100010
                    value = 3
                Case 100110
                    value = 23
                Case 100001
                    value = 4
                Case 10000
                    value = 5
                Case 1000
                    value = 6
            End Select
            ' value is a Short, so the key receives its decimal text, such as "23" or "0". The key
            ' is written whenever the section exists, even when no flag is set.
            building.SetValue(DocumentApplicationBuildingKeys.都市計画区域, value.ToString)
            nAppNode = Nothing
        End If

        '防火区分
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.防火地域)
        ' The section and its first flag are both looked up by SupportToolNodeName.防火地域. The XPath
        ' finds the section, and the Select below matches the child element of the same name
        ' inside it.
        If nAppNode IsNot Nothing Then
            ' This uses the same place-value scheme with three flags: 防火地域 is the hundreds digit,
            ' 準防火地域 the tens and 指定なし the ones. Each of the seven non-zero 0/1 combinations has
            ' its own code. For example, 防火地域 and 指定なし both set give 101, stored as 5. All zero,
            ' or any other total, stores "0".
            Dim column As Integer = 0
            For Each xMainSubNode As XmlElement In nAppNode.ChildNodes
                Select Case xMainSubNode.Name
                    Case SupportToolNodeName.防火地域
                        column += If(IsNumeric(xMainSubNode.InnerXml) = True, CInt(xMainSubNode.InnerXml) * 100, 0)
                    Case SupportToolNodeName.準防火地域
                        column += If(IsNumeric(xMainSubNode.InnerXml) = True, CInt(xMainSubNode.InnerXml) * 10, 0)
                    Case SupportToolNodeName.指定なし
                        column += If(IsNumeric(xMainSubNode.InnerXml) = True, CInt(xMainSubNode.InnerXml) * 1, 0)
                End Select
            Next
            Dim value As Short = 0
            ' For example, only 準防火地域 = 1 gives 10, which is stored as 2. All three flags set give
            ' 111, which is stored as 7.
            Select Case column
                Case 100
                    value = 1
                Case 10
                    value = 2
                Case 1
                    value = 3
                Case 110
                    value = 4
                Case 101
                    value = 5
                Case 11
                    value = 6
                Case 111
                    value = 7
            End Select
            building.SetValue(DocumentApplicationBuildingKeys.防火地域, value.ToString)
            nAppNode = Nothing
        End If

        '敷地面積
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.敷地面積合計)
        ' The site area is copied as text with no numeric check. The cleared key stays empty when
        ' 敷地面積合計 is absent.
        If nAppNode IsNot Nothing Then
            building.SetValue(DocumentApplicationBuildingKeys.敷地面積, nAppNode.InnerXml)
            nAppNode = Nothing
        End If

        '建方
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.主要用途_区分)
        If nAppNode IsNot Nothing Then
            ' Only these two usage codes set 建て方. Any other code leaves it empty after the clear.
            If nAppNode.InnerXml = "08020" Then
                building.SetValue(DocumentApplicationBuildingKeys.建て方, "長屋")
            ElseIf nAppNode.InnerXml = "08030" Then
                building.SetValue(DocumentApplicationBuildingKeys.建て方, "共同住宅等")
            End If
            nAppNode = Nothing
        End If

        '建築面積
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.建築面積建築物全体合計)
        ' The whole-building total takes precedence. The application-part area is used only when
        ' the total element is absent, not when it is present but empty.
        If nAppNode IsNot Nothing Then
            building.SetValue(DocumentApplicationBuildingKeys.建築面積, nAppNode.InnerXml)
            nAppNode = Nothing
        Else
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.建築面積申請部分)
            If nAppNode IsNot Nothing Then
                building.SetValue(DocumentApplicationBuildingKeys.建築面積, nAppNode.InnerXml)
                nAppNode = Nothing
            End If
        End If

        '延べ面積
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.延べ面積申請部分)
        If nAppNode IsNot Nothing Then
            building.SetValue(DocumentApplicationBuildingKeys.延べ面積, nAppNode.InnerXml)
            nAppNode = Nothing
        End If

        '建築物高さ
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.建築物の高さ等)
        ' Height and the above-ground and below-ground floor counts come from children of one
        ' element. A missing child leaves its key empty.
        If nAppNode IsNot Nothing Then
            For Each xMainSubNode As XmlElement In nAppNode.ChildNodes
                Select Case xMainSubNode.Name
                    Case SupportToolNodeName.最高の高さ
                        building.SetValue(DocumentApplicationBuildingKeys.最高の高さ, xMainSubNode.InnerXml)
                    Case SupportToolNodeName.階数_地上
                        building.SetValue(DocumentApplicationBuildingKeys.地上, xMainSubNode.InnerXml)
                    Case SupportToolNodeName.階数_地下
                        building.SetValue(DocumentApplicationBuildingKeys.地下, xMainSubNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '軒の高さ
        '============================================================
        nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第四面軒高さ)
        If nAppNode IsNot Nothing Then
            building.SetValue(DocumentApplicationBuildingKeys.最高の軒の高さ, nAppNode.InnerXml)
            nAppNode = Nothing
        End If

        ' The schedule dates and specific processes fill the construction outline. The page menu
        ' offers that outline only in 建設 and 変更建設 modes, and in every other mode it stays cleared.
        If _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.建設 _
         Or _root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
            '工事着手予定年月日
            '============================================================
            ' 20110531
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.工事着手予定年月日)
            If nAppNode IsNot Nothing Then
                ' Only an eight-character value is converted. It is split 4/2/2 into year, month
                ' and day and joined with slashes. Any other length leaves the date empty, and the
                ' characters themselves are not checked.
                If nAppNode.InnerXml.Length = 8 Then
                    Dim year As String = nAppNode.InnerXml.Substring(0, 4) + "/"
                    Dim month As String = nAppNode.InnerXml.Substring(4, 2) + "/"
                    Dim day As String = nAppNode.InnerXml.Substring(6, 2)
                    ' For a value abcdefgh the stored text is abcd/ef/gh. The characters are not
                    ' checked to be digits.
                    construction.SetValue(DocumentApplicationConstructionOutlineKeys.工事着手年月日, year & month & day)
                End If
                nAppNode = Nothing
            End If

            '工事完了予定年月日
            '============================================================
            ' 20110531
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.工事完了予定年月日)
            If nAppNode IsNot Nothing Then
                ' The same conversion applies here: eight characters become year/month/day, and
                ' anything else is skipped.
                If nAppNode.InnerXml.Length = 8 Then
                    Dim year As String = nAppNode.InnerXml.Substring(0, 4) + "/"
                    Dim month As String = nAppNode.InnerXml.Substring(4, 2) + "/"
                    Dim day As String = nAppNode.InnerXml.Substring(6, 2)
                    ' The completion date uses the same 4/2/2 split as the start date and is
                    ' written to 工事完了予定年月日.
                    construction.SetValue(DocumentApplicationConstructionOutlineKeys.工事完了予定年月日, year & month & day)
                End If
                nAppNode = Nothing
            End If

            '特定工程
            '============================================================
            nAppNode = nApp.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.特定工程工事終了予定年月日)
            If nAppNode IsNot Nothing Then
                For Each xMainSubNode As XmlElement In nAppNode.ChildNodes
                    ' The list element and its entries share the name 特定工程工事終了予定年月日. Only children
                    ' with that name are treated as entries, and any other child is skipped.
                    If xMainSubNode.Name = SupportToolNodeName.特定工程工事終了予定年月日 Then
                        ' Each entry's 番号 selects a block of ten keys. Number n writes its date to
                        ' key 200 + (n - 1) * 10 and its process name to the key after that, so
                        ' number 3 uses keys 220 and 221. key is reset for every entry and set
                        ' only when 番号 is read. 番号 must therefore come before the date and the
                        ' name. Otherwise, or when 番号 is not numeric, the values land on number
                        ' 1's keys. Number 0 or a negative number gives keys below 200.
                        Dim key As Integer = 0
                        For Each xSubNode2 As XmlElement In xMainSubNode.ChildNodes
                            Select Case xSubNode2.Name
                                Case SupportToolNodeName.番号
                                    If IsNumeric(xSubNode2.InnerXml) Then
                                        ' For 番号 1, key is 0, so the date goes to 200 and the name
                                        ' to 201. 番号 5 gives a key of 40, so its values go to 240
                                        ' and 241.
                                        key = (CInt(xSubNode2.InnerXml) - 1) * 10
                                    End If
                                Case SupportToolNodeName.予定年月日
                                    If xSubNode2.InnerXml.Length = 8 Then
                                        Dim year As String = xSubNode2.InnerXml.Substring(0, 4) + "/"
                                        Dim month As String = xSubNode2.InnerXml.Substring(4, 2) + "/"
                                        Dim day As String = xSubNode2.InnerXml.Substring(6, 2)
                                        ' Here SetValue receives an Integer key, built by adding
                                        ' the fixed 200 base to the entry's offset, instead of a
                                        ' named enum member.
                                        construction.SetValue(key + 200, year & month & day)
                                    End If
                                Case SupportToolNodeName.特定工程
                                    construction.SetValue(key + 201, xSubNode2.InnerXml)
                            End Select
                        Next
                    End If
                Next
                nAppNode = Nothing
            End If
        End If


        nApp = Nothing
        Cursor.Current = Cursors.Default

        ' Reaching this line means each section was attempted. Sections missing from the file are
        ' not reported to the user.
        Return True

    End Function

    ''' <summary>
    ''' Shows a file picker for the 省エネ計画書作成ツール format, opening in the current folder from
    ''' AppConfig. The import runs only when the user confirms with OK.
    ''' </summary>
    Private Sub _importSavingXMLStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _importSavingXMLStripButton.Click

        Dim OFD As New OpenFileDialog()
        OFD.Multiselect = False
        OFD.InitialDirectory = Me.Root.AppConfig.CurrentFolderPath
        OFD.DefaultExt = Document.DefaultFileExtension
        OFD.Filter = "FENLANIX 省エネ計画書作成ツールデータファイル(*.eriene)|*.eriene"

        ' As above, the flag is set and the page refreshed only after a complete import.
        If OFD.ShowDialog(Me) = DialogResult.OK Then
            ' On success the document is flagged, the active page is refreshed and a completion
            ' message is shown, exactly as for the 確認申請ツール import.
            If Me.ImportSavingXMLApplicationDocument(OFD.FileName) Then
                Me._root.ActiveDocument.Properties.ConstructionApplicationReportImported = True
                Me._root.ActiveDocument.ActiveWorkPage.RefreshPage()
                MessageBox.Show("省エネ計画書のインポートが正常に終了しました。", _
                                                       Application.ProductName, _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same flow for a 省エネ計画書作成ツール file. The root must be 申請書, with a 計画書 child that holds both 第二面
    ''' and 第三面. All of these are checked before anything is cleared, so a rejected file leaves the
    ''' document unchanged. This format supplies owners, agent, designers, the building name, the
    ''' site address, floor counts and 構造/一部. The construction outline is cleared and left empty.
    ''' </summary>
    Private Function ImportSavingXMLApplicationDocument(ByVal fileName As String) As Boolean
        ' ret is never set to True. The early exits return it as False, and the end of the method
        ' returns True.
        Dim ret As Boolean = False

        If File.Exists(fileName) = False Then
            MessageBox.Show(fileName & vbCrLf & vbCrLf & "ファイルが存在しません。", _
                               Application.ProductName, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            Return ret
        Else
            If MessageBox.Show("ファイル '" & fileName & "'" & vbCrLf & _
                                "をインポートしてもよろしいですか?" & vbCrLf & _
                                "※インポートを行うと、入力済みの申請情報はクリアされます。", _
                                Application.ProductName, _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information) = DialogResult.Yes Then
                'Yesだった場合、インポート処理が開始される
            Else
                Return ret
            End If
        End If

        ' The file is loaded the same way as in the other import: external resolution is switched
        ' off, and any load exception ends in one message.
        Dim xdoc As XmlDocument = Nothing
        Try
            xdoc = New XmlDocument()
            xdoc.XmlResolver = Nothing
            xdoc.Load(fileName)
        Catch ex As Exception
            xdoc = Nothing
            MessageBox.Show(fileName & vbCrLf & vbCrLf & "の読み込みに失敗しました。", _
                               Application.ProductName, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            Return ret
        End Try

        ' The wait cursor is set before the structural checks. Each rejection below sets
        ' Cursors.Default again before showing its message.
        Cursor.Current = Cursors.WaitCursor

        '区分と種別の取得
        Dim resKbn As Boolean = False
        Dim resType As Boolean = False

        Dim docElem As XmlElement = xdoc.DocumentElement
        Dim nAppNode As XmlNode = Nothing

        Dim nappElem As XmlElement = Nothing
        Dim nappelemPlan As XmlElement = Nothing
        Dim nappelemSecond As XmlElement = Nothing
        Dim nappelemThird As XmlElement = Nothing
        ' One message text serves every structural rejection below. Unlike the other import, it
        ' does not ask the user to check the 区分 and 種別.
        Dim esgmsg As String = fileName & vbCrLf & vbCrLf & _
                    "はファイル形式が違うか、又はインポート対象外です。"

        ' A root of Nothing counts as the wrong format and is reported with the shared message.
        If docElem Is Nothing Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(esgmsg, _
                               Application.ProductName, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            Return ret
        Else
            nappElem = docElem
            ' Checking the root name rejects a file from the other tool, or any unrelated XML,
            ' before the clear.
            If nappElem.Name <> SupportToolNodeName.申請書 Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(esgmsg, _
                   Application.ProductName, _
                   MessageBoxButtons.OK, _
                   MessageBoxIcon.Warning)
                Return ret
            End If

            ' 計画書 must be a direct child of the root. All later reads use paths relative to it.
            nAppNode = docElem.SelectSingleNode(SupportToolNodeName.計画書)
            If nAppNode Is Nothing Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(esgmsg, _
                   Application.ProductName, _
                   MessageBoxButtons.OK, _
                   MessageBoxIcon.Warning)
                Return ret
            End If
            nappelemPlan = DirectCast(nAppNode, XmlElement)
            nAppNode = Nothing

            ' 第二面 and 第三面 must both exist directly under 計画書, even though each section read below
            ' tolerates missing children.
            nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面)
            If nAppNode Is Nothing Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(esgmsg, _
                   Application.ProductName, _
                   MessageBoxButtons.OK, _
                   MessageBoxIcon.Warning)
                Return ret
            End If
            nappelemSecond = DirectCast(nAppNode, XmlElement)
            nAppNode = Nothing

            nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第三面)
            If nAppNode Is Nothing Then
                Cursor.Current = Cursors.Default
                MessageBox.Show(esgmsg, _
                   Application.ProductName, _
                   MessageBoxButtons.OK, _
                   MessageBoxIcon.Warning)
                Return ret
            End If
            nappelemThird = DirectCast(nAppNode, XmlElement)
            nAppNode = Nothing
        End If


        '変更建設では、構造一部を保存しておく
        Dim kouzou As String = Me._root.ActiveDocument.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.構造)
        Dim ippan As String = Me._root.ActiveDocument.ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.一部)

        '============================================================
        '出力
        '============================================================
        Me._root.ActiveDocument.ApplicationSummary.Clear()
        Me._root.ActiveDocument.ApplicationConstructionOutline.Clear()
        Me._root.ActiveDocument.ApplicationBuilding.Clear()

        Dim summary As DocumentApplicationSummary = Me._root.ActiveDocument.ApplicationSummary
        Dim construction As DocumentApplicationConstructionOutline = Me._root.ActiveDocument.ApplicationConstructionOutline
        Dim building As DocumentApplicationBuilding = Me._root.ActiveDocument.ApplicationBuilding

        '変更建設では、構造一部を構造一部に戻す
        If Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Or _
           Me._root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設 Then
            building.SetValue(DocumentApplicationBuildingKeys.構造, kouzou)
            building.SetValue(DocumentApplicationBuildingKeys.一部, ippan)
        End If

        '============================================================
        '第二面
        '============================================================
        '建築主
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.建築主)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.建築主_会社名カナ
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主会社名フリガナ, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_会社名
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主会社名, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_氏名カナ
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主氏名フリガナ, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_氏名
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主氏名, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_郵便番号
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主郵便番号, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_都道府県
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_市区郡
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_区町村
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_番地
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主番地, xchildNode.InnerXml)
                    Case SupportToolNodeName.建築主_電話番号
                        summary.SetValue(DocumentApplicationSummaryKeys.建築主電話番号, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        'その他の建築主
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.その他の建築主)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.他の建築主

                        ' This is the same eleven-slot layout as in the other import, so the
                        ' enum-range write fills 建築主１ to ５ in the same way.
                        Dim dList As New Dictionary(Of Integer, String)
                        For i As Integer = 0 To 10
                            dList.Add(i, "")
                        Next

                        For Each sumNode As XmlElement In xchildNode.ChildNodes
                            Select Case sumNode.Name
                                Case SupportToolNodeName.他の建築主_番号
                                    dList(0) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_会社名カナ
                                    dList(1) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_会社名
                                    dList(2) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_氏名カナ
                                    dList(3) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_氏名
                                    dList(4) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_郵便番号
                                    dList(5) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_都道府県
                                    dList(6) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_市区郡
                                    dList(7) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_区町村
                                    dList(8) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_番地
                                    dList(9) = sumNode.InnerXml
                                Case SupportToolNodeName.建築主_電話番号
                                    dList(10) = sumNode.InnerXml
                            End Select
                        Next

                        'データのインサート
                        Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
                        Dim endKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None

                        ' For example, 番号 "2" selects the block that starts at 建築主１会社名フリガナ, and
                        ' number "1" or an empty number selects nothing.
                        Select Case dList(0)
                            Case "2"
                                startKey = DocumentApplicationSummaryKeys.建築主１会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主１電話番号
                            Case "3"
                                startKey = DocumentApplicationSummaryKeys.建築主２会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主２電話番号
                            Case "4"
                                startKey = DocumentApplicationSummaryKeys.建築主３会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主３電話番号
                            Case "5"
                                startKey = DocumentApplicationSummaryKeys.建築主４会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主４電話番号
                            Case "6"
                                startKey = DocumentApplicationSummaryKeys.建築主５会社名フリガナ
                                endKey = DocumentApplicationSummaryKeys.建築主５電話番号
                        End Select

                        If startKey <> DocumentApplicationSummaryKeys.None Then

                            If endKey <> DocumentApplicationSummaryKeys.None Then

                                Dim value As Integer = 1

                                ' This relies on each owner's keys from 会社名フリガナ to 電話番号 being
                                ' contiguous and in the order of dList indices 1 to 10. Numbers
                                ' other than "2" to "6" are dropped.
                                For i As DocumentApplicationSummaryKeys = startKey To endKey
                                    summary.SetValue(i, dList(value))
                                    value += 1
                                    If value > dList.Count - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If

                        End If
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '代理者
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.代理者)
        If nAppNode IsNot Nothing Then
            ' The agent reads the same eight fields as in the other import, written to the same
            ' 代理者 keys.
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.代設監_氏名
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者氏名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所名
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者会社名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_郵便番号
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者郵便番号, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_都道府県
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_市区郡
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_区町村
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_番地
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者番地, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_電話番号
                        summary.SetValue(DocumentApplicationSummaryKeys.代理者電話番号, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '設計者
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.設計者)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    ' The grade mapping is the same as in the other import: 一級 becomes "1", 二級
                    ' becomes "2", anything else becomes an empty string.
                    Case SupportToolNodeName.代設監_種別
                        Dim value As String = If(xchildNode.InnerXml = "一級", "1", If(xchildNode.InnerXml = "二級", "2", ""))
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者資格, value)
                    ' This format names its registration fields 代設監_資格登録先 and 代設監_建築士登録先. They
                    ' fill the same keys that the 確認申請ツール import fills from its 建設業許可 fields.
                    Case SupportToolNodeName.代設監_資格登録先
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者資格入力, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_登録番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者登録, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_氏名
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者氏名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所種別
                        Dim value As String = If(xchildNode.InnerXml = "一級", "1", If(xchildNode.InnerXml = "二級", "2", ""))
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者事務所資格, value)
                    Case SupportToolNodeName.代設監_建築士登録先
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者事務所名入力, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所登録番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者知事登録, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_事務所名
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者事務所名, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_郵便番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者郵便番号, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_都道府県
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_市区郡
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_区町村
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_番地
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者番地, xchildNode.InnerXml)
                    Case SupportToolNodeName.代設監_電話番号
                        summary.SetValue(DocumentApplicationSummaryKeys.設計者電話番号, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        'その他の設計者情報
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.その他の設計者)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.他の設計者


                        ' There are fifteen slots: slot 0 holds the number, and slots 1 to 14 hold
                        ' the fields written to 設計者n氏名 through 設計者n電話番号.
                        Dim dList As New Dictionary(Of Integer, String)
                        For i As Integer = 0 To 14
                            dList.Add(i, "")
                        Next

                        For Each sumNode As XmlElement In xchildNode.ChildNodes
                            Select Case sumNode.Name
                                Case SupportToolNodeName.他の設計者_番号
                                    dList(0) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_氏名
                                    dList(1) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_種別
                                    dList(2) = If(sumNode.InnerXml = "一級", "1", If(sumNode.InnerXml = "二級", "2", ""))
                                ' The field order matches the designer block of the other import,
                                ' so the same consecutive-key write applies.
                                Case SupportToolNodeName.代設監_資格登録先
                                    dList(3) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_登録番号
                                    dList(4) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_事務所名
                                    dList(5) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_事務所種別
                                    dList(6) = If(sumNode.InnerXml = "一級", "1", If(sumNode.InnerXml = "二級", "2", ""))
                                Case SupportToolNodeName.代設監_建築士登録先
                                    dList(7) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_事務所登録番号
                                    dList(8) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_郵便番号
                                    dList(9) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_都道府県
                                    dList(10) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_市区郡
                                    dList(11) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_区町村
                                    dList(12) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_番地
                                    dList(13) = sumNode.InnerXml
                                Case SupportToolNodeName.代設監_電話番号
                                    dList(14) = sumNode.InnerXml
                            End Select
                        Next

                        'データのインサート
                        Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
                        Dim endKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None

                        ' "2" to "6" select 設計者１ to 設計者５. Any other number leaves both keys at
                        ' None, and the entry is dropped.
                        Select Case dList(0)
                            Case "2"
                                startKey = DocumentApplicationSummaryKeys.設計者１氏名
                                endKey = DocumentApplicationSummaryKeys.設計者１電話番号
                            Case "3"
                                startKey = DocumentApplicationSummaryKeys.設計者２氏名
                                endKey = DocumentApplicationSummaryKeys.設計者２電話番号
                            Case "4"
                                startKey = DocumentApplicationSummaryKeys.設計者３氏名
                                endKey = DocumentApplicationSummaryKeys.設計者３電話番号
                            Case "5"
                                startKey = DocumentApplicationSummaryKeys.設計者４氏名
                                endKey = DocumentApplicationSummaryKeys.設計者４電話番号
                            Case "6"
                                startKey = DocumentApplicationSummaryKeys.設計者５氏名
                                endKey = DocumentApplicationSummaryKeys.設計者５電話番号
                        End Select

                        If startKey <> DocumentApplicationSummaryKeys.None Then
                            If endKey <> DocumentApplicationSummaryKeys.None Then

                                Dim value As Integer = 1

                                ' This relies on each designer's keys from 氏名 to 電話番号 being
                                ' contiguous and in the order of dList indices 1 to 14.
                                For i As DocumentApplicationSummaryKeys = startKey To endKey
                                    summary.SetValue(i, dList(value))
                                    value += 1
                                    If value > dList.Count - 1 Then
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '備考
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第二面 + "/" + SupportToolNodeName.備考)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    ' Only the 建築物の名称 child is used; it becomes both the applicant note and the
                    ' subject name.
                    Case SupportToolNodeName.建築物の名称
                        summary.SetValue(DocumentApplicationSummaryKeys.申請者等備考, xchildNode.InnerXml)
                        ' If 建築物の名称 appears more than once, the last one decides both the
                        ' applicant note and SubjectName.
                        Me._root.ActiveDocument.Properties.SubjectName = xchildNode.InnerXml
                End Select
            Next
            nAppNode = Nothing
        End If

        '============================================================
        '第三面
        '============================================================
        '地名地番
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.地名地番)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.三面_都道府県
                        building.SetValue(DocumentApplicationBuildingKeys.地名都道府県, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_市区郡
                        building.SetValue(DocumentApplicationBuildingKeys.地名市区郡, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_区町村
                        building.SetValue(DocumentApplicationBuildingKeys.地名区町村, xchildNode.InnerXml)
                    Case SupportToolNodeName.三面_番地
                        building.SetValue(DocumentApplicationBuildingKeys.地名番地, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '地上・地下
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.建築物の階数)
        ' Floor counts come from 建築物の階数, whose children are 地上 and 地下. No height, area or zoning
        ' values are read from this format, so those keys stay empty.
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    Case SupportToolNodeName.地上
                        building.SetValue(DocumentApplicationBuildingKeys.地上, xchildNode.InnerXml)
                    Case SupportToolNodeName.地下
                        building.SetValue(DocumentApplicationBuildingKeys.地下, xchildNode.InnerXml)
                End Select
            Next
            nAppNode = Nothing
        End If

        '構造・一部
        '============================================================
        nAppNode = nappelemPlan.SelectSingleNode(SupportToolNodeName.第三面 + "/" + SupportToolNodeName.構造)
        If nAppNode IsNot Nothing Then
            For Each xchildNode As XmlElement In nAppNode.ChildNodes
                Select Case xchildNode.Name
                    ' 主要 sets 構造 and 一部 sets 一部. When a name matches in the list, the index
                    ' written here replaces any value restored in the change modes.
                    Case SupportToolNodeName.主要
                        Dim column As Integer = 0
                        ' Stores the zero-based position of the first ConstructionDetailTypes item
                        ' whose ToString equals the file's text; a match on the third item stores
                        ' "2". With no match nothing is written, so the key keeps what the restore
                        ' step left, or stays empty.
                        For Each item As Belsara.BaseCollections.DataFixedKeyObjectItem(Of ConstructionDetailTypes, ConstructionDetailTypeKeys) In FixedDatas.ConstructionDetailTypes
                            ' The match compares the item's ToString with the raw InnerXml. Any
                            ' difference in spacing or escaping means no match, and nothing is
                            ' written.
                            If item.ToString = xchildNode.InnerXml Then
                                building.SetValue(DocumentApplicationBuildingKeys.構造, column.ToString)
                                Exit For
                            Else
                                column = column + 1
                            End If
                        Next
                    ' 一部 uses the same lookup over the same ConstructionDetailTypes list, so both
                    ' keys store positions in one shared index scheme.
                    Case SupportToolNodeName.一部
                        Dim column As Integer = 0
                        For Each item As Belsara.BaseCollections.DataFixedKeyObjectItem(Of ConstructionDetailTypes, ConstructionDetailTypeKeys) In FixedDatas.ConstructionDetailTypes
                            If item.ToString = xchildNode.InnerXml Then
                                building.SetValue(DocumentApplicationBuildingKeys.一部, column.ToString)
                                Exit For
                            Else
                                column = column + 1
                            End If
                        Next
                End Select
            Next
            nAppNode = Nothing
        End If


        Cursor.Current = Cursors.Default

        ' The method returns True once every section has been attempted, whether or not the file
        ' supplied any of them.
        Return True

    End Function

End Class
