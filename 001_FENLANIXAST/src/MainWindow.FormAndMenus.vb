' Sets up and wires the main application window. The constructor sizes and places the form from
' saved configuration, subscribes to the shared document collection's events, sets tooltips and
' help topics, and rearranges the design-mode buttons. InitializeMenuAndToolButtons stores a
' Command object in each menu item's, tool button's and menu panel button's Tag and routes their
' clicks to handlers. Those handlers validate the active work page, run the command, then refresh
' the title, project information and tool strip items. Form events open dropped files, confirm
' closing after document validation, save window bounds, delete temporary files, and open the
' command-line file or a new document once the window is first shown.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Belsara.BaseCollections
Imports Belsara.CommandObjects
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.ExcelLateBinding


Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

#Region "コンストラクタ"
    ''' <summary>
    ''' Order matters here: InitializeComponent must create the controls before anything below
    ''' touches them, and _root and _documents must be assigned before InitializeMenuAndToolButtons
    ''' and the Refresh calls, which read _root.Commands and _documents.ActiveItem.
    ''' </summary>
    Sub New(ByVal root As Root, ByVal commandLineFilePath As String)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The label is moved inside the picture box and fills it, with its text emptied so nothing
        ' shows until other code writes a state into it.
        _projectStateLabel.Parent = _evaluatedPictureBox
        _projectStateLabel.Dock = System.Windows.Forms.DockStyle.Fill
        _projectStateLabel.Text = ""

        Dim scaledPath As GraphicsPath

        Dim screenWorkingArea As Rectangle = Screen.GetWorkingArea(Me)
        '初期サイズ設定(ユーザーが大きくする。)
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        ' A default of three quarters of the working area is applied first, e.g. a 1920x1040
        ' working area gives 1440x780, and the size AppConfig returns for this form then replaces
        ' it.
        Me.Size = New Size(screenWorkingArea.Width * 3 \ 4, screenWorkingArea.Height * 3 \ 4)
        Me.Size = root.AppConfig.GetFormSize(Me)
        ' The centring and the saved location are applied only when exactly one process with this
        ' program's process name is running; a second instance skips both and keeps the form's
        ' default placement. Centring example: working width 1920 and form width 1440 give X =
        ' (1920 - 1440) \ 2 = 240.
        If Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName).Length = 1 Then
            Me.Location = New Point((screenWorkingArea.Width - Me.Size.Width) \ 2, (screenWorkingArea.Height - Me.Size.Height) \ 2)
            Me.Location = root.AppConfig.GetFormLocation(Me)
        End If
        ' Called whether or not the location block ran, after both size and location have been
        ' settled.
        root.AppConfig.SetFormPosInScreen(Me)
        ' The saved state defaults to Maximized; a saved Minimized is turned into Normal so the
        ' window never opens minimized. The value is only stored here and applied in
        ' MainWindow_Shown.
        Me.startWindowState = root.AppConfig.GetFormWindowState(Me, FormWindowState.Maximized)
        If Me.startWindowState = FormWindowState.Minimized Then
            Me.startWindowState = FormWindowState.Normal
        End If

        Me.Text = Application.ProductName
        Me.Icon = My.Resources.Resources.FENLANIX_App

        '初期化後コード
        '初期化処理を追加する場合、この行の後に記述します。
        _root = root
        _commandLineFilePath = commandLineFilePath

        ' The handlers attached here react to documents being added, the file history changing and
        ' the active document changing in the shared collection held by root.
        _documents = root.Documents
        AddHandler _documents.ItemAdded, AddressOf documents_ItemAdded
        AddHandler _documents.FileAccessHistryChanged, AddressOf documents_FileAccessHistryChanged
        AddHandler _documents.ActiveItemChanged, AddressOf documents_ActiveItemChanged

        '基準日付選択ボタンのツールチップ
        _mainWindowToolTip.SetToolTip(_select20220220AfterButton, "評価・長期一体申請等の改正")
        _mainWindowToolTip.SetToolTip(_select20220401AfterButton, "5-1：等級5　5-2：等級6の創設")
        _mainWindowToolTip.SetToolTip(_select20221001AfterButton, "5-2が評価必須")
        _mainWindowToolTip.SetToolTip(_select20230401AfterButton, "5-1：等級6、7の創設")

        ' Must run before RefreshToolStripItems, which passes on the toolStripItems list that this
        ' call fills.
        InitializeMenuAndToolButtons()

        RefreshTitle()
        RefreshProjectInformation()
        RefreshToolStripItems()
        RefreshDocumentFileAccessHistrys()
        RefreshButtonState()

        '建設評価時非表示のボタン
        _startConstructionButton.Visible = False
        ' The construction-mode panel is placed at the same spot as the design-mode panel so the
        ' two occupy one area.
        _constructionModePanel.Location = _designModePanel.Location
        _isueReceptNumberButton.Visible = False
        _checkCompletedButton.Visible = False
        _betweenCheckButton.Visible = False
        _outputXMLButton.Visible = False
        _evaluatedButton.Visible = False

        ' The history button is moved into the project information group box at a fixed position;
        ' its new location is read again further down to place the XML output button.
        _revisionHistoryButton.Parent = _projectInformationGroupBox
        _revisionHistoryButton.Location = New Point(337, 117)

        '建設住棟型式申請番号,申請日登録 ADD START 2013/01/21
        'XML出力ボタン
        AddHandler _outputXMLPublicButton.Click, AddressOf _outputXMLButton_Click
        '建設住棟型式申請番号,申請日登録 ADD END 2013/01/21

        '情報表示用パネルの背景色
        Dim InformationColor As Color = Color.FromArgb(255, System.Drawing.SystemColors.Control.R - 20, System.Drawing.SystemColors.Control.G - 20, System.Drawing.SystemColors.Control.B - 20)
        ' The shade is the system Control colour darkened by 20 on each RGB channel, e.g.
        ' (240,240,240) becomes (220,220,220); the same colour is reused for the request-time
        ' selection panel.
        _informationPanePanel.BackColor = InformationColor

        'ヘルプトピック
        _root.SetHelpTopic(Me, HelpTopicIDs.起動画面_メインメニュー)

        ' Each function button gets its own help topic so that help requested while that button is
        ' focused opens the matching page.
        _root.SetHelpTopic(_modifyDesignButton, HelpTopicIDs.変更設計評価申請データの作成)
        _root.SetHelpTopic(_exportConstructionDocumentButton, HelpTopicIDs.建設評価申請用エクセルデータ出力)
        _root.SetHelpTopic(_menuApplicationButton, HelpTopicIDs.申請書の作成)
        _root.SetHelpTopic(_menuDiagramButton, HelpTopicIDs.住戸構成図の作成トップ)
        _root.SetHelpTopic(_modifyDisplayItemButton, HelpTopicIDs.変更表示事項の選択)

        _root.SetHelpTopic(_menuBuildingStructureButton, HelpTopicIDs.構造の安定)
        _root.SetHelpTopic(_menuBuildingFireButton, HelpTopicIDs.火災時の安全_住棟)
        _root.SetHelpTopic(_menuBuildingDeterirationButton, HelpTopicIDs.劣化の軽減)
        _root.SetHelpTopic(_menuBuildingMaintenanceButton, HelpTopicIDs.維持管理対策等級_共用配管_住棟)
        _root.SetHelpTopic(_menuBuildingUpdateButton, HelpTopicIDs.更新対策_共用排水管_住棟)

        _root.SetHelpTopic(_menuUnitFireButton, HelpTopicIDs.火災時の安全_住戸)
        _root.SetHelpTopic(_menuUnitMaintenanceButton, HelpTopicIDs.維持管理対策等級_専用配管)
        _root.SetHelpTopic(_menuUnitRenewalButton, HelpTopicIDs.更新対策_住戸)
        _root.SetHelpTopic(_menuUnitThermalButton, HelpTopicIDs.温熱環境)
        _root.SetHelpTopic(_menuUnitAirButton, HelpTopicIDs.空気環境)
        _root.SetHelpTopic(_menuUnitLightButton, HelpTopicIDs.光環境)
        _root.SetHelpTopic(_menuUnitOldPersonExclusiveButton, HelpTopicIDs.高齢者等への配慮_専用部分)
        _root.SetHelpTopic(_menuUnitOldPersonCommonButton, HelpTopicIDs.高齢者等への配慮_共用部分)
        _root.SetHelpTopic(_menuUnitSecurityButton, HelpTopicIDs.防犯)
        _root.SetHelpTopic(_menuUnitSoundButton, HelpTopicIDs.音環境)

        '2012/06/20 必須報告追加 ADD START
        '結果確認ボタンヘルプトピック
        _root.SetHelpTopic(_menuConfirmResultButton, HelpTopicIDs.結果確認)
        _root.SetHelpTopic(_revisionHistoryButton, HelpTopicIDs.修正履歴)
        '2012/06/20 必須報告追加 ADD END

        '建評ボタン分離 ADD START 2012/10/18
        Dim defferenceTopY As Integer
        Dim beforeButtonLocation As Point
        Dim afterButtonLocation As Point
        Dim revisionHistoryButtonLocation As Point
        ' The gap and the original positions are captured before anything moves, because moving
        ' _evaluatedButton changes its Location. Example: _betweenCheckButton at Y=10 with height
        ' 30 and _evaluatedButton at Y=50 give a gap of 10.
        defferenceTopY = _evaluatedButton.Location.Y - (_betweenCheckButton.Location.Y + _betweenCheckButton.Height)
        beforeButtonLocation = _betweenCheckButton.Location
        afterButtonLocation = _evaluatedButton.Location
        revisionHistoryButtonLocation = _revisionHistoryButton.Location

        '変更前に合わせ込み作成ボタンを非表示、評価作成ボタンの位置を調整
        _betweenCheckButton.Hide()
        ' Continuing the example, _evaluatedButton moves up to Y=10, the design-mode control panel
        ' shrinks by 30 + 10 = 40, and the function panel shrinks by 30 + 10 * 2 = 50.
        _evaluatedButton.Location = beforeButtonLocation
        _designModeControlPanel.Height = _designModeControlPanel.Height - (_betweenCheckButton.Height + defferenceTopY)
        ' Uses the history button location recorded after that button was reparented into the
        ' group box.
        _outputXMLButton.Location = revisionHistoryButtonLocation
        '評価・変更パネルの大きさを縮小
        _functionPanel.Height = _functionPanel.Height - (_betweenCheckButton.Height + defferenceTopY * 2)

        ' The resize handler is called directly, with no sender or arguments, so the information
        ' pane is laid out again after the panel heights above have changed.
        Me._informationPanePanel_Resize(Nothing, Nothing)
        '建評ボタン分離 ADD END 2012/10/18

        Me._requestTimeSelectPanel.BackColor = InformationColor
        ' The ellipse becomes the button's Region, so the button is drawn and clicked only inside
        ' a 52-pixel circle offset by (4,3) within its bounds.
        scaledPath = New GraphicsPath
        With scaledPath
            .AddEllipse(New Rectangle(4, 3, 52, 52))
        End With
        _selectDateExplainButton.Region = New Region(scaledPath)

    End Sub

#End Region

    ''' <summary>
    ''' Pressing F1 on the form sets the main menu help topic again.
    ''' </summary>
    Private Sub MainWindow_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        '起動画面
        _root.SetHelpTopic(Me, HelpTopicIDs.起動画面_メインメニュー)

    End Sub

    ''' <summary>
    ''' Each link is checked for Nothing because Resize already fires in the constructor when
    ''' Me.Size is set, before _documents is assigned, and when no document or work page is active.
    ''' </summary>
    Private Sub MainWindow_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If _documents IsNot Nothing AndAlso _documents.ActiveItem IsNot Nothing AndAlso _documents.ActiveItem.WorkPages IsNot Nothing AndAlso _documents.ActiveItem.WorkPages.ActiveItem IsNot Nothing Then
            _documents.ActiveItem.WorkPages.ActiveItem.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' When the form cannot take focus, for example while it is disabled, every drop is refused by
    ''' setting the effect to None.
    ''' </summary>
    Private Sub MainWindow_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        '「ドラッグ」が開始されたときに呼ばれる
        If Me.CanFocus Then
            'すべての種類のドラッグアンドドロップを受け入れることを通知する
            e.Effect = DragDropEffects.All
        Else
            'ドラッグアンドドロップのすべてのデータ形式を拒否する
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Only file-list drops are handled, and of several dropped files only the first is opened; the
    ''' window is activated first so it comes to the front for any prompt OpenDocument shows.
    ''' </summary>
    Private Sub MainWindow_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        'ドラッグアンドドロップ操作が完了したときに呼ばれる
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

            If 1 <= files.Length Then
                Me.Activate()
                OpenDocument(files(0), False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only a user close asks for confirmation, with No as the default button; other close reasons
    ''' skip the prompt but still go through document validation below.
    ''' </summary>
    Private Sub MainWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            If MessageBox.Show("プログラムを終了しますか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                e.Cancel = True
                Return
            End If
        End If

        ' If DocumentCloseValidation returns False the close is cancelled. Otherwise the active
        ' document's file lock is released before it is closed and detached, and the window is
        ' refreshed to its no-document state.
        If DocumentCloseValidation() Then
            If _documents.ActiveItem IsNot Nothing Then
                _documents.ActiveItem.UnLockDocumentFile()
                _documents.ActiveItem.Close(False)
                _documents.ActiveItem = Nothing
            End If
            RefreshTitle()
            RefreshProjectInformation()
            RefreshToolStripItems()
            Me.Refresh()
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Saves the window bounds and common data, then deletes each registered temporary file. An
    ''' exception on one file is swallowed so the loop still reaches the rest.
    ''' </summary>
    Private Sub MainWindow_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        _root.AppConfig.SetFormBounds(Me)
        _root.CommonData.Save()

        '作業用ファイル削除
        If _root.TemporaryFiles.Count > 0 Then
            Dim fullPath As String
            For i As Integer = 0 To _root.TemporaryFiles.Count - 1
                fullPath = _root.TemporaryFiles.ItemAt(i).FullPath
                Try
                    If IO.File.Exists(fullPath) Then
                        IO.File.Delete(fullPath)
                    End If
                Catch ex As Exception
                    '自分自身が開いている場合があるのでエラーがでる場合がある
                End Try
            Next
        End If

        ' Set last; the menu and tool button handlers check this flag so they do not refresh a
        ' window that a command has already closed.
        _closed = True

    End Sub

    ''' <summary>
    ''' The start window state chosen in the constructor is applied only now, once the form is
    ''' shown. A new document is opened when no command-line path was given or when opening that
    ''' path returns False.
    ''' </summary>
    Private Sub MainWindow_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Me.WindowState = startWindowState
        Me.Refresh()

        '起動時に指定されたファイルを開く
        If _documents.ActiveItem Is Nothing Then
            Dim openResult As Boolean = False
            If _commandLineFilePath.Length <> 0 Then
                openResult = OpenDocument(_commandLineFilePath, False)
            End If
            If openResult = False Then
                OpenDocument("", True) '新規 
            End If
        End If

        RefreshButtonState()
        Me.Refresh()

        ' Runs once per instance, guarded by _getMainDisplayScaleFactor. The centre of the primary
        ' screen's working area is used as the lookup point, e.g. X 0 and width 1920 give 960.
        ' MONITOR_DEFAULTTONEAREST returns the nearest monitor's handle, whose scale factor is
        ' stored before the loop exits.
        If Not _getMainDisplayScaleFactor Then
            For screenIndex As Integer = 0 To Screen.AllScreens.Count - 1
                If Screen.AllScreens(screenIndex).Primary Then
                    Dim workingAreaX As Double = Screen.AllScreens(screenIndex).WorkingArea.X + Screen.AllScreens(screenIndex).WorkingArea.Width / 2
                    Dim workingAreaY As Double = Screen.AllScreens(screenIndex).WorkingArea.Y + Screen.AllScreens(screenIndex).WorkingArea.Height / 2
                    Dim point As New Point(CInt(workingAreaX), CInt(workingAreaY))
                    Dim monitorHandle As IntPtr = MonitorFromPoint(point, MonitorFlags.MONITOR_DEFAULTTONEAREST)
                    Dim scaleFactor As UInt32 = 0
                    GetScaleFactorForMonitor(monitorHandle, scaleFactor)
                    _mainDisplayScaleFactor = scaleFactor
                    _getMainDisplayScaleFactor = True
                    Exit For
                End If
            Next screenIndex
        End If
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' Gives other code the panel that hosts work pages.
    ''' </summary>
    Public ReadOnly Property WorkPagePane() As System.Windows.Forms.Panel
        Get
            Return _clientAreaPane
        End Get
    End Property

    ''' <summary>
    ''' Gives other code the container control that holds the menu.
    ''' </summary>
    Public ReadOnly Property MenuContainer() As System.Windows.Forms.Control
        Get
            Return _menuContainer
        End Get
    End Property

    ''' <summary>
    ''' Gives other code the status bar label for writing messages.
    ''' </summary>
    Public ReadOnly Property StatusLabel() As System.Windows.Forms.ToolStripStatusLabel
        Get
            Return mainStatusLabel
        End Get
    End Property

#End Region

#Region "メソッド"
    ''' <summary>
    ''' With an active document the title becomes text, an optional read-only mark, then product and
    ''' version, e.g. "Name [読み取り専用] - Product (ver.1.0)". The active work page's display name is
    ''' appended only in the 新規 and 変更 project modes. Without a document only product and version
    ''' are shown and the application icon is restored.
    ''' </summary>
    Sub RefreshTitle()
        Dim title As String = ""
        If _documents.ActiveItem IsNot Nothing Then
            Me.Icon = My.Resources.Resources.FENLANIX_Doc
            title = _documents.ActiveItem.Text
            If _documents.ActiveItem.FileReadOnly Then
                title = title & " [読み取り専用]"
            End If
            title = title & " - " & Application.ProductName & " (ver." & Application.ProductVersion & ")"

            If _documents.ActiveItem.ActiveWorkPage IsNot Nothing Then
                If _documents.ActiveItem.Properties.ProjectFileMode = ProjectFileModeKeys.新規 Or
                    _documents.ActiveItem.Properties.ProjectFileMode = ProjectFileModeKeys.変更 Then
                    title = title & " - [" & FixedDatas.DisplayItemTypes(_documents.ActiveItem.ActiveWorkPage.Key).Text & "]"
                End If
            End If

        Else
            Me.Icon = My.Resources.Resources.FENLANIX_App
            title = Application.ProductName & " (ver." & Application.ProductVersion & ")"
        End If

        Me.Text = title

    End Sub

    ''' <summary>
    ''' With no work page the file menu items are shown and enabled again. With a work page, new and
    ''' open are hidden, and the key decides which other menus show and whether the group menu is
    ''' enabled. For example key 485 falls in 480 To 487, which hides edit and tools and enables the
    ''' group menu. A key matching no case leaves those menus as an earlier call set them.
    ''' viewsMenuItem is changed only by the first case.
    ''' </summary>
    Public Sub RefreshMainWindowState(Optional ByVal wp As WorkPage = Nothing)
        Me._menuDiagramLabel.Text = "住戸構成図の作成"
        Me._menuApplicationLabel.Text = "申請書の作成"

        If wp Is Nothing Then
            editsMenuItem.Visible = True
            toolsMenuItem.Visible = True
            newMenuItem.Enabled = True
            openMenuItem.Enabled = True
            _groupMenuItem.Enabled = False
            newMenuItem.Visible = True
            openMenuItem.Visible = True
            accessHistryStartSeparator.Visible = True
        Else
            newMenuItem.Visible = False
            openMenuItem.Visible = False

            Select Case wp.Key
                Case WorkPageKeys.申請書_変更概要, WorkPageKeys.申請書_申請者等の概要, WorkPageKeys.申請書_建築物に関する事項
                    editsMenuItem.Visible = False
                    viewsMenuItem.Visible = False
                    toolsMenuItem.Visible = False
                    _groupMenuItem.Enabled = False
                Case WorkPageKeys.住棟_構造, WorkPageKeys.住棟_火災_耐火等級, WorkPageKeys.住棟_劣化の軽減,
                     WorkPageKeys.住棟_維持管理, WorkPageKeys.住棟_更新対策
                    editsMenuItem.Visible = False
                    toolsMenuItem.Visible = False
                    _groupMenuItem.Enabled = False
                Case 300 To 470
                    editsMenuItem.Visible = False
                    toolsMenuItem.Visible = False
                    _groupMenuItem.Enabled = True
                Case 700 To 702
                    editsMenuItem.Visible = False
                    toolsMenuItem.Visible = False
                    _groupMenuItem.Enabled = False
                Case 480 To 487
                    editsMenuItem.Visible = False
                    toolsMenuItem.Visible = False
                    _groupMenuItem.Enabled = True
            End Select

        End If

        'ツールバーボタンの状況を設定
        newToolButton.Enabled = newMenuItem.Enabled
        ' The New and Open tool buttons copy the enabled state of their menu items so the two stay
        ' in step.
        openToolButton.Enabled = openMenuItem.Enabled

        RefreshButtonState()

    End Sub

    ''' <summary>
    ''' Command updates the items first. The Delete key is then cleared from both items and given to
    ''' exactly one: Clear while it is enabled, otherwise Delete. This way the key is never assigned
    ''' to both at once.
    ''' </summary>
    Protected Sub RefreshToolStripItems()
        Command.RefreshToolStripItems(toolStripItems)

        '###2016/02/ 610 ショートカットキーの MenuItem への伝達ミスの修正
        ' >> MenuItem へのショートカットキーの伝達ミス
        ' << MenuItem へのショートカットキーの伝達ミス

        clearMenuItem.ShortcutKeys = Keys.None
        deleteMenuItem.ShortcutKeys = Keys.None

        If clearMenuItem.Enabled Then
            clearMenuItem.ShortcutKeys = Keys.Delete
        Else
            deleteMenuItem.ShortcutKeys = Keys.Delete
        End If
    End Sub

    ''' <summary>
    ''' The item list must be collected first because the handler loop at the end walks it. Each Tag
    ''' holds the Command that the click handlers later cast and run.
    ''' </summary>
    Protected Sub InitializeMenuAndToolButtons()
        toolStripItems = Command.GetToolStripItems(Me)

        'メニューにコマンドを設定
        newMenuItem.Tag = _root.Commands.NewCom
        browsNewMenuItem.Tag = _root.Commands.BrowsNew
        openMenuItem.Tag = _root.Commands.Open
        closeMenuItem.Tag = _root.Commands.Close
        saveMenuItem.Tag = _root.Commands.Save
        saveAsMenuItem.Tag = _root.Commands.SaveAs
        printMenuItem.Tag = _root.Commands.Print
        exitMenuItem.Tag = _root.Commands.ExitCom
        cutMenuItem.Tag = _root.Commands.Cut
        copyMenuItem.Tag = _root.Commands.Copy
        pasteMenuItem.Tag = _root.Commands.Paste
        insertRowMenuItem.Tag = _root.Commands.InsertRow
        insertRowPasteMenuItem.Tag = _root.Commands.InsertRowPaste
        clearMenuItem.Tag = _root.Commands.Clear
        deleteMenuItem.Tag = _root.Commands.Delete
        editCellMenuItem.Tag = _root.Commands.EditCell
        selectAllMenuItem.Tag = _root.Commands.SelectAll
        optionMenuItem.Tag = _root.Commands.OptionCom
        helpMenuItem.Tag = _root.Commands.Help
        homePageMenuItem.Tag = _root.Commands.HomePage
        _updateHistoryMenuItem.Tag = _root.Commands.UpdateHistory
        aboutMenuItem.Tag = _root.Commands.About

        'ツールバーのコマンド設定
        newToolButton.Tag = _root.Commands.NewCom
        openToolButton.Tag = _root.Commands.Open
        saveToolButton.Tag = _root.Commands.Save
        printToolButton.Tag = _root.Commands.Print
        cutToolButton.Tag = _root.Commands.Cut
        copyToolButton.Tag = _root.Commands.Copy
        pasteToolButton.Tag = _root.Commands.Paste
        clearToolButton.Tag = _root.Commands.Clear
        deleteToolButton.Tag = _root.Commands.Delete
        insertRowToolButton.Tag = _root.Commands.InsertRow

        _menuApplicationButton.Tag = _root.Commands.Application_Division
        _menuDiagramButton.Tag = _root.Commands.UnitDiagram

        _menuBuildingStructureButton.Tag = _root.Commands.Building_Struct
        _menuBuildingFireButton.Tag = _root.Commands.Building_Fire
        _menuBuildingDeterirationButton.Tag = _root.Commands.Building_Deteriotation
        _menuBuildingMaintenanceButton.Tag = _root.Commands.Building_Maintenance
        _menuBuildingUpdateButton.Tag = _root.Commands.Building_Renewal

        _menuUnitFireButton.Tag = _root.Commands.Unit_FireAlarm
        _menuUnitMaintenanceButton.Tag = _root.Commands.Unit_Maintenance
        _menuUnitRenewalButton.Tag = _root.Commands.Unit_Renewal
        _menuUnitThermalButton.Tag = _root.Commands.Unit_ThermalEnergySavingRank
        _menuUnitAirButton.Tag = _root.Commands.Unit_AirFormaldehyde
        _menuUnitLightButton.Tag = _root.Commands.Unit_LightEnvironment
        _menuUnitOldPersonExclusiveButton.Tag = _root.Commands.Unit_OldPersonExclusive
        _menuUnitOldPersonCommonButton.Tag = _root.Commands.Unit_OldPersonCommon
        _menuUnitSecurityButton.Tag = _root.Commands.Unit_Security
        _menuUnitSoundButton.Tag = _root.Commands.Unit_SoundHeavyFloor

        '2012/06/20 必須報告追加 ADD START
        _menuConfirmResultButton.Tag = _root.Commands.ConfirmResult_SelfEvaluation_Building
        '2012/06/20 必須報告追加 ADD END
        '液状化 ADD START 2016/12/07
        _menuLiquefactionButton.Tag = _root.Commands.Application_Liquefaction
        '液状化 ADD END 2016/12/07
        '長期優良 ADD START 2023/11/x
        _menuLongTermButton.Tag = _root.Commands.LongTerm_Deterioration
        '長期優良 ADD END 2023/11/x

        'クリックイベントの関連付け
        AddHandler _menuApplicationButton.Click, AddressOf MenuButton_Click
        ' All of these menu panel buttons share one click handler, which tells them apart by
        ' sender.
        AddHandler _menuDiagramButton.Click, AddressOf MenuButton_Click
        AddHandler _menuBuildingStructureButton.Click, AddressOf MenuButton_Click
        AddHandler _menuBuildingFireButton.Click, AddressOf MenuButton_Click
        AddHandler _menuBuildingDeterirationButton.Click, AddressOf MenuButton_Click
        AddHandler _menuBuildingMaintenanceButton.Click, AddressOf MenuButton_Click
        AddHandler _menuBuildingUpdateButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitFireButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitMaintenanceButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitRenewalButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitThermalButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitAirButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitLightButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitOldPersonExclusiveButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitOldPersonCommonButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitSecurityButton.Click, AddressOf MenuButton_Click
        AddHandler _menuUnitSoundButton.Click, AddressOf MenuButton_Click
        AddHandler _menuConfirmResultButton.Click, AddressOf MenuButton_Click
        '液状化 ADD START 2016/12/07
        AddHandler _menuLiquefactionButton.Click, AddressOf MenuButton_Click
        '液状化 ADD END 2016/12/07
        '長期優良 ADD START 2023/11/x
        AddHandler _menuLongTermButton.Click, AddressOf MenuButton_Click
        '長期優良 ADD END 2023/11/x

        For Each item As ToolStripItem In toolStripItems
            ' Handlers are chosen by runtime type: menu items go to menuItem_Click, except the
            ' unit evaluation item, which opens its dialog instead; buttons go to toolButton_Click
            ' and combo boxes to the selection handler. Items of any other type get no handler.
            Dim t As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
            If t IsNot Nothing Then
                If t.Name = _unitEvaluateItemSelectToolStripMenuItem.Name Then
                    AddHandler t.Click, AddressOf CallUnitEvaluationItemSelect
                Else
                    AddHandler t.Click, AddressOf menuItem_Click
                End If
            Else
                Dim b As ToolStripButton = TryCast(item, ToolStripButton)
                If b IsNot Nothing Then
                    AddHandler b.Click, AddressOf toolButton_Click
                Else
                    Dim c As ToolStripComboBox = TryCast(item, ToolStripComboBox)
                    If c IsNot Nothing Then
                        AddHandler c.SelectedIndexChanged, AddressOf toolComboBox_SelectedIndexChanged
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Called before every command so the active work page validates first; the form is then
    ''' repainted.
    ''' </summary>
    Protected Sub MenuClickPreRoutine()
        If _documents.ActiveItem IsNot Nothing AndAlso _documents.ActiveItem.ActiveWorkPage IsNot Nothing Then
            'フォーカスを安定化するためとのこと。
            _documents.ActiveItem.ActiveWorkPage.Validate()
        End If

        '背景色を描画し直す
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The dialog is modal and owned by this form. Button state and menu button colours are
    ''' refreshed only when it closes with OK, and it is disposed after either result.
    ''' </summary>
    Private Sub CallUnitEvaluationItemSelect(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As UnitEvaluationItemSelectDialog = New UnitEvaluationItemSelectDialog(_root)
        If dialog.ShowDialog(Me) = DialogResult.OK Then
            RefreshButtonState()
            RefreshMenuButtonBackColor()
        End If
        dialog.Dispose()
    End Sub
    ''' <summary>
    ''' The sender is ignored if it is not a ToolStripItem, has no Tag, or has a string Tag; any
    ''' other Tag is cast to Command. After the command the window is refreshed only if the form has
    ''' not been closed, because a command such as exit can close it.
    ''' </summary>
    Private Sub menuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item Is Nothing OrElse item.Tag Is Nothing OrElse item.Tag.GetType Is GetType(System.String) Then
            Return
        End If

        MenuClickPreRoutine()

        Dim com As Command = DirectCast(item.Tag, Command)
        com.Click()

        If _closed = False Then
            'タイトル・プロジェクト概要屋再表示
            RefreshTitle()
            RefreshProjectInformation()
            RefreshToolStripItems()
        End If

    End Sub

    ''' <summary>
    ''' Follows the same path as menuItem_Click for toolbar buttons: the same Tag guards,
    ''' validation, command click and conditional refresh.
    ''' </summary>
    Private Sub toolButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item Is Nothing OrElse item.Tag Is Nothing OrElse item.Tag.GetType Is GetType(System.String) Then
            Return
        End If

        MenuClickPreRoutine()

        Dim com As Command = DirectCast(item.Tag, Command)
        com.Click()

        If _closed = False Then
            'タイトル・プロジェクト概要屋再表示
            RefreshTitle()
            RefreshProjectInformation()
            RefreshToolStripItems()
        End If

    End Sub

    ''' <summary>
    ''' Passes the combo box's selected item to the command instead of a click, then always
    ''' refreshes the title, project information and tool strip items.
    ''' </summary>
    Private Sub toolComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As ToolStripComboBox = TryCast(sender, ToolStripComboBox)
        If item Is Nothing OrElse item.Tag Is Nothing OrElse item.Tag.GetType Is GetType(System.String) Then
            Return
        End If

        MenuClickPreRoutine()

        Dim com As Command = DirectCast(item.Tag, Command)
        com.SelectedItem(item.SelectedItem)

        'タイトル・プロジェクト概要屋再表示
        RefreshTitle()
        RefreshProjectInformation()
        RefreshToolStripItems()
    End Sub

#End Region

End Class
