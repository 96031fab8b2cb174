Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

    ''' <summary>
    ''' ドキュメントの作業ページ。コマンドが開くページをそのコンテナの中に、メインウィンドウの
    ''' メインメニューの代わりに表示します。ページとコンテナはドキュメントを閉じるまで使い回されます。
    ''' </summary>
    Public Class WorkPageCollection

        ''' <summary>
        ''' Supplies Root, DiagramRoot and Properties for the document these pages edit.
        ''' </summary>
        Private _document As Document
        ''' <summary>
        ''' Pages are cached by key: one is created on its first Show and reused until Close, so a
        ''' page keeps its form state between visits.
        ''' </summary>
        Private _pages As New Dictionary(Of WorkPageKeys, WorkPage)
        ''' <summary>
        ''' Holds one container per WorkPageContainerKeys; each is created on first use through the
        ''' indexer.
        ''' </summary>
        Private _containers As WorkPageContainerCollection
        ''' <summary>
        ''' The page on screen, or Nothing while the main menu shows; Show, ReturnMainMenu and Close
        ''' keep it in step with _activeContainer.
        ''' </summary>
        Private _activeItem As WorkPage
        ''' <summary>
        ''' Tracked apart from the page so that Show hides the previous container only when it
        ''' switches to a different one.
        ''' </summary>
        Private _activeContainer As ContainerFormBase

        Public Sub New(ByVal document As Document)
            _document = document
            _containers = New WorkPageContainerCollection(document)
        End Sub

        Private ReadOnly Property Root As Root
            Get
                Return _document.Root
            End Get
        End Property

        ''' <summary>表示中のページ（メインメニューの表示中は Nothing）</summary>
        Public ReadOnly Property ActiveItem As WorkPage
            Get
                Return _activeItem
            End Get
        End Property

        Public ReadOnly Property WorkPageContainerCollection As WorkPageContainerCollection
            Get
                Return _containers
            End Get
        End Property

        ''' <summary>
        ''' ページを作ります。フォームのないページは白紙のページです。
        ''' </summary>
        Private Function CreatePage(ByVal key As WorkPageKeys, ByVal containerKey As WorkPageContainerKeys) As WorkPage
            ' Five keys get their own page classes, and the two 長期 forms share
            ' LongTermApplication, differing only in the LongTermApplianceTypes argument. Key is
            ' not set here; Show assigns page.Key after creation.
            Select Case key
                Case WorkPageKeys.申請書_変更概要 : Return New ApplicationChangeOutline(Me.Root, containerKey)
                Case WorkPageKeys.住戸_温熱環境_一次エネ : Return New UnitThermalPrimaryEnergy(Me.Root, containerKey)
                Case WorkPageKeys.住戸_温熱環境_評価書の表示入力 : Return New UnitThermalEvaluationReport(Me.Root, containerKey)
                Case WorkPageKeys.長期_認定申請書_第一号様式 : Return New LongTermApplication(Me.Root, containerKey, PrintDocumentObjects.LongTermApplianceTypes.No1)
                Case WorkPageKeys.長期_認定申請書_第四号様式 : Return New LongTermApplication(Me.Root, containerKey, PrintDocumentObjects.LongTermApplianceTypes.No4)
                Case Else : Return New WorkPageFormBase(Me.Root, containerKey)
            End Select
        End Function

        ''' <summary>
        ''' ページを収めるコンテナ。メインウィンドウのボタンの区分ごとで、ほかの住戸のページ（300～470）は住戸、
        ''' 長期のページ（480～487）は長期です。
        ''' </summary>
        Public Shared Function GetContainerKey(ByVal key As WorkPageKeys) As WorkPageContainerKeys
            ' Explicitly listed keys return here even when their value falls in a numeric range
            ' below. Because this Select has no Case Else, any other key falls through.
            Select Case key
                Case WorkPageKeys.住棟_構造, WorkPageKeys.住棟_火災_耐火等級, WorkPageKeys.住棟_劣化の軽減,
                     WorkPageKeys.住棟_維持管理, WorkPageKeys.住棟_更新対策
                    Return WorkPageContainerKeys.住棟
                Case WorkPageKeys.住戸_火災_感知警報_自住戸, WorkPageKeys.住戸_火災_感知警報_他住戸, WorkPageKeys.住戸_火災_排煙形式,
                     WorkPageKeys.住戸_火災_平面形状, WorkPageKeys.住戸_火災_脱出対策, WorkPageKeys.住戸_火災_耐火等級
                    Return WorkPageContainerKeys.住戸_火災
                Case WorkPageKeys.住戸_温熱環境_断熱性能, WorkPageKeys.住戸_温熱環境_一次エネ, WorkPageKeys.住戸_温熱環境_評価書の表示入力
                    Return WorkPageContainerKeys.住戸_温熱環境
                Case WorkPageKeys.住戸_空気_ホルムアルデヒド, WorkPageKeys.住戸_空気_換気 : Return WorkPageContainerKeys.住戸_空気
                Case WorkPageKeys.住戸_光視環境, WorkPageKeys.住戸_光視_開口部 : Return WorkPageContainerKeys.住戸_光視環境
                Case WorkPageKeys.住戸_音_重量床, WorkPageKeys.住戸_音_軽量床, WorkPageKeys.住戸_音_界壁, WorkPageKeys.住戸_音_外壁開口部
                    Return WorkPageContainerKeys.住戸_音
                Case WorkPageKeys.結果確認 : Return WorkPageContainerKeys.結果確認
                Case WorkPageKeys.申請書_液状化 : Return WorkPageContainerKeys.液状化
            End Select
            ' Keys are grouped by raw value: an unlisted key of 350 maps to 住戸, 485 maps to 長期,
            ' and anything else maps to 申請書.
            Select Case CInt(key)
                Case 300 To 470 : Return WorkPageContainerKeys.住戸
                Case 480 To 487 : Return WorkPageContainerKeys.長期
                Case Else : Return WorkPageContainerKeys.申請書
            End Select
        End Function

        ''' <summary>コンテナのページメニューに並ぶページ</summary>
        Public Shared Function GetPageKeys(ByVal containerKey As WorkPageContainerKeys) As WorkPageKeys()
            ' Enum.GetValues returns members in ascending value order, so the menu follows enum
            ' values. 住戸構成図 is left out because Show opens it as a dialog, not as a page.
            Return [Enum].GetValues(GetType(WorkPageKeys)).Cast(Of WorkPageKeys)().Where(
                Function(k) k <> WorkPageKeys.None AndAlso k <> WorkPageKeys.住戸構成図 AndAlso GetContainerKey(k) = containerKey).ToArray()
        End Function

        ''' <summary>
        ''' ページを表示します。表示中のページは格納してから離れます。住戸構成図は住戸に関する事項一覧を開きます。
        ''' </summary>
        Public Sub Show(ByVal key As WorkPageKeys)
            Dim mainWindow As MainWindow = Me.Root.MainWindow
            ' Opens as a modal dialog. The current page is neither stored nor hidden, and the
            ' window state is refreshed for whichever page, or Nothing, is still active.
            If key = WorkPageKeys.住戸構成図 Then
                Using dialog As New DiagramUnitTableDialog(_document.DiagramRoot)
                    dialog.ShowDialog(mainWindow)
                End Using
                mainWindow.RefreshMainWindowState(_activeItem)
                Return
            End If

            Dim containerKey As WorkPageContainerKeys = GetContainerKey(key)
            ' Reading ContainerForm builds the container's form on first use.
            Dim container As ContainerFormBase = _containers(containerKey).ContainerForm
            ' Stores and hides the outgoing page before the new one refreshes, so its edits reach
            ' the document first. This also happens when the same key is shown again.
            Me.LeavePage()
            Dim page As WorkPage = Nothing
            If Not _pages.TryGetValue(key, page) Then
                page = Me.CreatePage(key, containerKey)
                page.Key = key
                _pages.Add(key, page)
            End If

            ' The container is given the page before either is shown.
            container.InitializeContainer(page)
            ' If the page stays in the same container, that container remains visible and only its
            ' page changes.
            If _activeContainer IsNot container AndAlso _activeContainer IsNot Nothing Then _activeContainer.Hide()
            _activeContainer = container
            ' The page goes into the container's window, and then the container goes into the main
            ' window's pane.
            ShowIn(page, container.ContainerWindow)
            ShowIn(container, mainWindow.WorkPagePane)
            mainWindow.MenuContainer.Visible = False
            ' Set before RefreshPage, so ActiveItem already returns the new page while it
            ' refreshes.
            _activeItem = page
            page.RefreshPage()
            mainWindow.RefreshMainWindowState(page)
        End Sub

        ''' <summary>表示中のページの内容をドキュメントへ格納します。</summary>
        Public Sub StorePage()
            ' Only WorkPageFormBase pages can store; other WorkPage types and Nothing are skipped.
            ' The page stays visible.
            Dim page As WorkPageFormBase = TryCast(_activeItem, WorkPageFormBase)
            If page IsNot Nothing Then page.StorePage()
        End Sub

        ''' <summary>
        ''' ページを格納して離れ、メインメニューを表示します。評価済みの新規ドキュメント以外は
        ''' （コンテナのボタンの「保存して」のとおり）メインウィンドウの上書き保存で保存します。
        ''' </summary>
        Public Sub ReturnMainMenu()
            Dim mainWindow As MainWindow = Me.Root.MainWindow
            ' Stores and hides the page before the menu returns, so a save below includes its
            ' edits.
            Me.LeavePage()
            _activeItem = Nothing
            If _activeContainer IsNot Nothing Then _activeContainer.Hide()
            _activeContainer = Nothing
            mainWindow.MenuContainer.Visible = True
            ' Saves in every case but a 新規 document that is evaluated. For example, an evaluated
            ' 変更 document is saved, and an unevaluated 新規 one is too.
            If Not (_document.Properties.ProjectFileMode = ProjectFileModeKeys.新規 And _document.Properties.Evaluated()) Then
                mainWindow.saveMenuItem.PerformClick()
            End If
            mainWindow.RefreshMainWindowState(Nothing)
        End Sub

        ''' <summary>
        ''' ドキュメントを閉じるとき: ページとコンテナを破棄し、メインメニューを表示します。
        ''' </summary>
        Public Sub Close()
            ' The menu is restored only if a container was showing and the main window still
            ' exists. The active page is not stored here.
            If _activeContainer IsNot Nothing AndAlso Not Me.Root.MainWindow.IsDisposed Then Me.Root.MainWindow.MenuContainer.Visible = True
            ' Disposes every container form and empties the collection, so later Show calls build
            ' fresh containers and pages.
            _containers.Close()
            _pages.Clear()
            _activeItem = Nothing
            _activeContainer = Nothing
        End Sub

        ''' <summary>
        ''' Stores the page, then calls WorkPageClosing, then hides any active page. _activeItem is
        ''' left as is; each caller resets or replaces it.
        ''' </summary>
        Private Sub LeavePage()
            Dim page As WorkPageFormBase = TryCast(_activeItem, WorkPageFormBase)
            If page IsNot Nothing Then
                page.StorePage()
                page.WorkPageClosing()
            End If
            If _activeItem IsNot Nothing Then _activeItem.Hide()
        End Sub

        ''' <summary>
        ''' The form is added only when it is not already a child of this parent, so repeat visits
        ''' don't add it again. BringToFront lifts it above hidden siblings.
        ''' </summary>
        Private Shared Sub ShowIn(ByVal form As Form, ByVal parent As Control)
            If form.Parent IsNot parent Then parent.Controls.Add(form)
            form.Show()
            form.BringToFront()
        End Sub

    End Class

End Namespace
