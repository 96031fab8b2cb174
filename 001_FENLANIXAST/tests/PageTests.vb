Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FENLANIX.AST
Imports Belsara.DocumentObjects

''' <summary>
''' 申請情報のコンテナと取り込み、変更の概要を、メインウィンドウとコマンドを通して確かめます。
''' メッセージボックスには利用者のように「はい」（OK）と答えます。
''' </summary>
Public Class PageTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance builds its own root, window and answering timer.
    ''' </summary>
    Private ReadOnly _root As New Root()
    Private ReadOnly _window As MainWindow
    ''' <summary>
    ''' Unlike Answer in the main window tests, this timer runs for the whole test and answers every
    ''' message box the same way.
    ''' </summary>
    Private ReadOnly _answer As New Timer() With {.Interval = 100}
    Private ReadOnly _files As New List(Of String)

    Public Sub New()
        ' A fresh configuration path per test instance.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        _window = New MainWindow(_root, "")
        _root.MainWindow = _window
        _window.Show()
        Application.DoEvents()
        AddHandler _answer.Tick, Sub()
                                     ' The list is copied first because closing a form changes
                                     ' Application.OpenForms during the loop.
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         ' Setting DialogResult ends the box's modal loop. Every
                                         ' Mono message box is answered Yes, whatever buttons it
                                         ' shows.
                                         If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                                     Next
                                 End Sub
        _answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped first so no tick runs while the document and window are torn down.
        _answer.Dispose()
        _root.ActiveDocument.Close()
        _window.Dispose()
        ' Deletes every file handed out by TempFile.
        _files.ForEach(AddressOf File.Delete)
    End Sub

    ''' <summary>
    ''' Only writes the file when text is given, but the path is recorded for deletion either way.
    ''' </summary>
    Private Function TempFile(extension As String, Optional text As String = Nothing) As String
        Dim filePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & extension)
        If text IsNot Nothing Then File.WriteAllText(filePath, text)
        _files.Add(filePath)
        Return filePath
    End Function

    Private Function Container() As ApplicationContainer
        ' The active document's application container, which has to be open for the helpers below.
        Return DirectCast(_root.ActiveDocument.WorkPages.WorkPageContainerCollection(WorkPageContainerKeys.申請書).ContainerForm, ApplicationContainer)
    End Function

    Private Function ImportErirct(xml As String) As Boolean
        ' The import method is private and is called through reflection; it returns whether the
        ' import succeeded.
        Dim import As MethodInfo = GetType(ApplicationContainer).GetMethod("ImportXMLApplicationDocument", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' Wraps the given fragment in a root element with a fixed 基本情報. An empty fragment
        ' therefore gives a file with no 確認申請書_建築物 element.
        Return CBool(import.Invoke(Container(), {TempFile("erirct", "<確認申請ツール><基本情報><区分>1</区分><申請書種別>1</申請書種別></基本情報>" & xml & "</確認申請ツール>")}))
    End Function

    Private Function Page() As ApplicationChangeOutline
        Return DirectCast(_root.ActiveWorkPage, ApplicationChangeOutline)
    End Function

    ''' <summary>コンテナのページメニューのボタンをクリックします。</summary>
    Private Sub ClickMenu(text As String)
        ' The page menu is found by name anywhere inside the container.
        Dim menu As ToolStrip = DirectCast(Container().Controls.Find("workPagesToolStrip", True)(0), ToolStrip)
        menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = text).PerformClick()
    End Sub

    ''' <summary>一部住戸（4 戸のうち 101 と 102）の変更の物件ファイルを開き、メインメニューの申請情報のボタンで変更の概要を表示します。</summary>
    Private Sub OpenChangeOutline()
        ' Builds four Room elements keyed 1 to 4 with texts 101, 102, 201 and 202.
        Dim rooms As String = String.Concat({"101", "102", "201", "202"}.Select(Function(t, i) $"<Room Key=""{i + 1}"" Text=""{t}"" Enabled=""True"" />"))
        ' A modify-mode project whose diagram and backup diagram are identical, with two modify
        ' rooms for keys 1 and 2 out of four units.
        Dim filePath As String = TempFile(Document.DefaultFileExtension,
            "<FENLANIXProject><Properties ProjectFileMode=""変更"" ModifyCount=""1"" />" &
            $"<Diagram><Floor Text=""1F"">{rooms}</Floor></Diagram><BackupDiagram><Floor Text=""1F"">{rooms}</Floor></BackupDiagram>" &
            "<Document Name=""ApplicationBuilding""><Data Key=""0"">4</Data><Data Key=""1"">4</Data></Document>" &
            "<Document Name=""ApplicationChangeOutline""><Data Key=""800"">2</Data></Document>" &
            "<ModifyRoom DeliveryNumber_Low=""00001"" PreviousRoom=""1"" CurrentRoom=""1"" /><ModifyRoom DeliveryNumber_Low=""00002"" PreviousRoom=""2"" CurrentRoom=""2"" />" &
            "</FENLANIXProject>")
        Assert.True(_window.OpenDocument(filePath, False))
        DirectCast(_window.Controls.Find("_menuApplicationButton", True)(0), Button).PerformClick()
        ' The application button of a modify file goes straight to the change outline.
        Assert.Equal(WorkPageKeys.申請書_変更概要, CType(_root.ActiveWorkPage.Key, WorkPageKeys))
    End Sub

    <Fact>
    Public Sub TheApplicationContainerReplacesTheMainMenuImportsAnErirctFileAndSavesOnReturn()
        ' Gives the new document a path, so returning to the main menu has somewhere to save.
        _root.ActiveDocument.FilePath = TempFile(Document.DefaultFileExtension)
        _root.Commands.Application_Summary.Click()
        ' The container is docked in the work-page pane and the main menu is hidden.
        Assert.Same(_window.WorkPagePane, Container().Parent)
        Assert.False(_window.MenuContainer.Visible)

        Assert.True(ImportErirct("<確認申請書_建築物><第一面><申請者><氏名>甲野太郎</氏名></申請者></第一面><第二面>" &
            "<建築主><氏名>乙野花子</氏名></建築主><代理者><氏名>丙川次郎</氏名></代理者><設計者><資格_種別>一級</資格_種別><氏名>丁田三郎</氏名></設計者>" &
            "<備考><建築物の名称又は工事名>試験共同住宅</建築物の名称又は工事名></備考></第二面>" &
            "<第三面><地名地番><都道府県>東京都</都道府県></地名地番></第三面></確認申請書_建築物>"))
        With _root.ActiveDocument
            Assert.Equal({"甲野太郎", "乙野花子", "丙川次郎", "1", "丁田三郎"}, {.ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.申請者氏名),
                .ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.建築主氏名), .ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.代理者氏名),
                .ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.設計者資格), .ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.設計者氏名)})
            Assert.Equal("東京都", .ApplicationBuilding.GetValue(DocumentApplicationBuildingKeys.地名都道府県))
            ' The building name from 備考 goes into the project's subject name.
            Assert.Equal("試験共同住宅", .Properties.SubjectName)

            ' Returning to the main menu shows it again, clears the active page and saves, as the
            ' file contents show.
            .WorkPages.ReturnMainMenu()
            Assert.True(_window.MenuContainer.Visible)
            Assert.Null(.ActiveWorkPage)
            Assert.Contains("丁田三郎", File.ReadAllText(.FilePath))
        End With
    End Sub

    <Fact>
    Public Sub AnErirctFileWithoutTheBuildingLeavesTheApplicationDataAsItWas()
        _root.Commands.Application_Summary.Click()
        _root.ActiveDocument.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.申請者氏名, "入力済み")
        ' An empty fragment has no building element, so the import reports failure and keeps the
        ' data already entered.
        Assert.False(ImportErirct(""))
        Assert.Equal("入力済み", _root.ActiveDocument.ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.申請者氏名))
    End Sub

    <Fact>
    Public Sub TheApplicationButtonOfAModifyFileOpensTheChangeOutline()
        OpenChangeOutline()
        Assert.Same(_window.WorkPagePane, Container().Parent)
    End Sub

    <Fact>
    Public Sub SwitchingToAllUnitsAddsTheOtherUnitsAndARangeThatDoesNotMatchTheUnitCountKeepsThePage()
        OpenChangeOutline()
        ' Switching to all units adds modify rooms for the other two units, giving 4.
        Page()._changeModifyRangeButton.PerformClick()
        Assert.Equal(ModifyRoomRangeKeys.全住戸, CType(_root.ActiveDocument.ApplicationChangeOutline.GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分), ModifyRoomRangeKeys))
        Assert.Equal(4, _root.ActiveDocument.ModifyRooms.Count)

        With Page()
            ._issueNumber2.Text = "01"
            ._issueNumber3.Text = "0011"
            ._issueNumber4.Text = "1"
            ' The range 00001 to 00005 holds five numbers for four units, so leaving the page is
            ' refused.
            ._issueBranchFrom.Text = "00001"
            ._issueBranchTo.Text = "00005"
        End With
        ClickMenu("申請者等の概要")
        Assert.Equal(WorkPageKeys.申請書_変更概要, CType(_root.ActiveWorkPage.Key, WorkPageKeys))

        ' Now the range holds four numbers, matching the unit count, and the page can be left.
        Page()._issueBranchTo.Text = "00004"
        ClickMenu("申請者等の概要")
        Assert.Equal(WorkPageKeys.申請書_申請者等の概要, CType(_root.ActiveWorkPage.Key, WorkPageKeys))
        ' The upper issue number contains the typed parts 01 and 0011.
        Assert.Equal("019-01-0011-1-2-", _root.ActiveDocument.ApplicationChangeOutline.GetValue(DocumentApplicationChangeOutlineKeys.交付番号上))
    End Sub

    <Fact>
    Public Sub TheCoverOutlineIsKeptThroughSaveAndReopen()
        OpenChangeOutline()
        Dim filePath As String = _root.ActiveDocument.FilePath
        Page()._outline(0, 1).Text = "外壁の仕上げを変更"
        ' Returning to the main menu saves the outline text to the file.
        _root.ActiveDocument.WorkPages.ReturnMainMenu()

        Assert.True(_window.OpenDocument(filePath, False))
        ' Reopening and going back to the outline page shows the text came from the file.
        _root.Commands.Application_Division.Click()
        Assert.Equal("外壁の仕上げを変更", Page()._outline(0, 1).Text)
    End Sub

End Class
