Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports FENLANIX.AST

''' <summary>
''' メインウィンドウの仕事（ファイル、申請予定時期、メニューのボタン、変更設計申請、項目選択、修正履歴、申請用 XML）を、
''' 物件ファイルを開いたメインウィンドウで確かめます。モーダルのダイアログには Answer で順に答えます。
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path. It holds the saved project
    ''' files, the XML outputs and, through XDG_CONFIG_HOME, any configuration. Dispose deletes all
    ''' of it.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly _root As Root
    Private ReadOnly _window As MainWindow

    Public Sub New()
        Directory.CreateDirectory(Me._folder)
        ' The variable is set before Root and MainWindow are built, so any code that resolves
        ' configuration paths from it lands in the test folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Me._folder)
        Me._root = New Root()
        Me._window = New MainWindow(Me._root, "")
        ' The root and the window point at each other, and the link is made before Show. The tests
        ' later reach the window's state through Root.ActiveDocument and Root.Commands.
        Me._root.MainWindow = Me._window
        Me._window.Show()
        ' Pumps the messages queued by Show so the window has finished showing before a test
        ' clicks anything.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Some tests can end with no active document, so the close is guarded before the window is
        ' disposed.
        If Me._root.ActiveDocument IsNot Nothing Then Me._root.ActiveDocument.Close()
        Me._window.Dispose()
        ' The recursive delete removes every file the test wrote into the folder.
        Directory.Delete(Me._folder, True)
    End Sub

    ''' <summary>申請書と 4 住戸（防犯・高齢者(専用)・温熱 5-1・5-2 を選択）の物件を保存して開きます。</summary>
    Private Function OpenProject(setUp As Action(Of Document)) As Document
        ' The document is added through the root's collection, unlike the standalone
        ' Documents(Nothing) documents that some tests build as separate files.
        Dim doc As Document = Me._root.Documents.Add()
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After260401
        doc.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.建築主氏名, "建築 花子")
        ' The count of 4 matches the four rooms created below.
        doc.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.評価対象戸数, "4")
        ' The same four items are selected on the document and, further down, on every room, so
        ' the sections for these items start enabled.
        Dim items As EvaluationItemTypeKeys() = {EvaluationItemTypeKeys.防犯10_1, EvaluationItemTypeKeys.高齢9_1, EvaluationItemTypeKeys.温熱5_1, EvaluationItemTypeKeys.温熱5_2}
        For Each item As EvaluationItemTypeKeys In items
            doc.EvaluationItemSelectedStates(item).Selected = True
        Next
        ' Rooms are keyed 1 to 4 with texts 101 to 104, which is why later assertions expect
        ' "101,102,103,104".
        Dim floor As DiagramFloor = doc.DiagramRoot.Floors.Add("1階")
        For key As Integer = 1 To 4
            Dim room As DiagramRoom = doc.DiagramRoot.Rooms.Add(floor, key)
            room.Text = (100 + key).ToString()
            For Each item As EvaluationItemTypeKeys In items
                room.EvaluationItemSelectedStates(item).Selected = True
            Next
        Next
        ' Adds a single security group covering every valid unit. The colour test expects the
        ' security button to show as complete (PaleGreen), while the elderly section, which has no
        ' group, shows LightPink.
        doc.UnitSecurity.Groups.Add().UnitList.AddRange(doc.DiagramRoot.Rooms.ToValidUnits())
        ' setUp runs after the shared content and before saving, so its changes are in the file
        ' the window opens.
        setUp(doc)
        doc.FilePath = Path.Combine(Me._folder, "物件." & Document.DefaultFileExtension)
        ' Saving, closing and reopening through the window makes each test go through the window's
        ' open path rather than use the in-memory object.
        doc.Save()
        doc.Close()
        Assert.True(Me._window.OpenDocument(doc.FilePath, False))
        ' Returns the document the window opened, which is a different object from the closed doc.
        Return Me._root.ActiveDocument
    End Function

    ''' <summary>
    ''' Designer controls declared WithEvents are exposed by Visual Basic as properties. GetProperty
    ''' with NonPublic can therefore reach them, and it also reaches private menu items.
    ''' </summary>
    Private Function Member(Of T)(name As String) As T
        Return DirectCast(GetType(MainWindow).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Me._window, Nothing), T)
    End Function

    ''' <summary>
    ''' 開いたモーダルのフォームに順に答えるタイマー。answers は (答えるフォームか, 答え方) の組で、答え方は
    ''' メッセージループから呼ぶので、その中で開くダイアログにも次の組が答えます。
    ''' </summary>
    Private Shared Function Answer(ParamArray answers As Tuple(Of Func(Of Form, Boolean), Action(Of Form))()) As Timer
        ' The queue keeps the pairs in the given order, and each tick handles at most one pair.
        Dim queue As New Queue(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))(answers)
        ' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's message
        ' loop. This lets it answer while the PerformClick that opened the dialog is still
        ' blocked.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The last open form is taken as the frontmost one, which is
                                   ' the dialog that currently waits for input.
                                   Dim form As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                                   ' If the front form is not the one the next pair expects, the
                                   ' tick does nothing. The pair stays queued until a later tick
                                   ' finds its form, so no answer is skipped.
                                   If queue.Count = 0 OrElse form Is Nothing OrElse Not queue.Peek().Item1.Invoke(form) Then Return
                                   Dim act As Action(Of Form) = queue.Dequeue().Item2
                                   ' Posting the action lets the Tick handler return first. If the
                                   ' action opens another modal dialog, that dialog runs its own
                                   ' loop, in which later ticks answer the next pairs.
                                   form.BeginInvoke(New MethodInvoker(Sub() act(form)))
                               End Sub
        timer.Start()
        ' Returned so the caller's Using stops and disposes the timer once the clicked action has
        ' returned; any pairs still queued are dropped.
        Return timer
    End Function

    ''' <summary>メッセージボックスのボタン（Mono では文字が Yes、No）を押します。</summary>
    Private Shared Function Press(text As String) As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        ' Matches any form that has a button with exactly this text. Press("Yes") answers a Yes/No
        ' box and Press("OK") an OK box.
        Return Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.Controls.OfType(Of Button)().Any(Function(b) b.Text = text),
            Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick())
    End Function

    Private Shared Function Dialog(Of T As Form)(act As Action(Of T)) As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        ' Matches by form type. The cast in the action cannot fail because the predicate has
        ' already checked the type.
        Return Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T)))
    End Function

    ''' <summary>ファイルのダイアログ（Mono の DialogForm）のファイル名に filePath を入れて、保存か開くを押します。</summary>
    Private Shared Function FileDialog(filePath As String) As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        Return Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Name = "DialogForm",
            Sub(f)
                ' The exact-type check leaves out ComboBox subclasses. ElementAt(1) takes the
                ' second remaining box in control order, which the tests use as the file name
                ' field.
                f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = filePath
                ' Takes whichever of Save or Open the dialog has, so the same helper answers both
                ' save and open dialogs.
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
            End Sub)
    End Function

    Private Shared Sub Click(form As Form, name As String)
        ' Find searches nested containers as well. The first match is cast to Button, and a name
        ' that matches nothing throws an index error.
        DirectCast(form.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Builds a setup step that adds one group to the given page, storing the grade at data key 1,
    ''' the key the assertions read back. For example, Grade("7", a, b) adds a group with grade 7
    ''' covering rooms a and b.
    ''' </summary>
    Private Shared Function Grade(value As String, ParamArray rooms As DiagramRoom()) As Action(Of GroupDocumentBase)
        Return Sub(page)
                   Dim group As Group = page.Groups.Add()
                   group.DataDictionary(1) = value
                   group.UnitList.AddRange(rooms)
               End Sub
    End Function

    <Fact>
    Public Sub AFailedSaveAsKeepsThePathAndReadOnlyStateTheDocumentHad()
        ' Both documents belong to standalone collections, not to the root. holder stays open,
        ' which is why the window opens the same file read-only, as checked just below.
        Dim holder As Document = New Documents(Nothing).Add(), locked As Document = New Documents(Nothing).Add()
        holder.FilePath = Path.Combine(Me._folder, "他で開いている." & Document.DefaultFileExtension)
        holder.Save()
        locked.FilePath = Path.Combine(Me._folder, "ロック." & Document.DefaultFileExtension)
        locked.Save()
        Assert.True(Me._window.OpenDocument(holder.FilePath, False))
        Dim doc As Document = Me._root.ActiveDocument
        Assert.True(doc.FileReadOnly)
        ' The file dialog picks the locked file's path, and the two OK boxes that follow the
        ' failed save are dismissed.
        Using Answer(FileDialog(locked.FilePath), Press("OK"), Press("OK"))
            Member(Of ToolStripMenuItem)("saveAsMenuItem").PerformClick()
        End Using
        ' The path and the read-only flag are compared as strings in one array, so a single
        ' assertion covers both.
        Assert.Equal({holder.FilePath, "True"}, {doc.FilePath, doc.FileReadOnly.ToString()})
        ' The title still shows the old file name with the read-only marker.
        Assert.StartsWith(Path.GetFileName(holder.FilePath) & " [読み取り専用]", Me._window.Text)
        holder.Close()
        locked.Close()
    End Sub

    <Fact>
    Public Sub BrowsNewFromAnEvaluatedModifyFileKeepsTheDesignDataAndStartsAsANewProject()
        ' Turns the project into an evaluated modify file with one modify room, a history entry
        ' and filled receipt fields. These are exactly the values browse-new is expected to reset.
        Dim source As Document = Me.OpenProject(Sub(d)
                                                    d.ConvertModifyDesignDocument()
                                                    d.ModifyRooms.Add().CurrentRoom = d.DwellingUnits(0)
                                                    d.RevisionHistories.Add().Type = RevisionHistoryTypeKeys.評価済み
                                                    With d.Properties
                                                        .Evaluated = True
                                                        .ReceiptNumber = "R-1"
                                                        .ReceiptDate = New Date(2026, 5, 1)
                                                        .ApplyDate = "2026/05/01"
                                                        .CheckCount = 2
                                                        .SubmissionCode = "S-1"
                                                    End With
                                                End Sub)
        ' The file dialog picks the saved source, so browse-new builds a new project from it.
        Using Answer(FileDialog(source.FilePath))
            Member(Of ToolStripMenuItem)("browsNewMenuItem").PerformClick()
        End Using
        Dim doc As Document = Me._root.ActiveDocument
        ' The new project has no path yet, so a later save has to ask for one.
        Assert.Equal("", doc.FilePath)
        With doc.Properties
            ' Mode, evaluated flag, receipt, apply date and counters all return to their defaults
            ' in a single comparison.
            Assert.Equal({"新規", "False", "", "", "0", "0", ""}, {.ProjectFileMode.ToString(), .Evaluated.ToString(), .ReceiptNumber, .ApplyDate, .CheckCount.ToString(), .ModifyCount.ToString(), .SubmissionCode})
            Assert.Equal(Date.MinValue, .ReceiptDate)
        End With
        ' The modify rooms, the backup diagram and the history are all emptied.
        Assert.Equal({0, 0, 0}, {doc.ModifyRooms.Count, doc.BackupDiagramRoot.Rooms.Count, doc.RevisionHistories.Count})
        ' Design data survives: the owner name, all four unit texts and the one security group.
        Assert.Equal({"建築 花子", "101,102,103,104", "1"}, {doc.ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.建築主氏名), String.Join(",", doc.DwellingUnits.Select(Function(r) r.Text)), doc.UnitSecurity.Groups.Count.ToString()})
        Assert.Equal(TimingOfApplicationKeys.After260401, doc.Properties.TimingOfApplication)
        Assert.True(doc.DwellingUnits.All(Function(r) r.EvaluationItemSelectedStates(EvaluationItemTypeKeys.防犯10_1).Selected))
        Assert.True(Member(Of ToolStripMenuItem)("saveMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub AnEarlierPeriodAsksAndThenClearsTheGradesItDoesNotAllow()
        Dim doc As Document = Me.OpenProject(Sub(d)
                                                 ' Primary-energy groups graded 8 and 6 cover all
                                                 ' units; insulation groups graded 7 and 3 cover
                                                 ' units 0–1 and unit 2.
                                                 Grade("8", d.DwellingUnits.ToArray())(d.UnitThermalPrimaryEnergy)
                                                 Grade("6", d.DwellingUnits.ToArray())(d.UnitThermalPrimaryEnergy)
                                                 Grade("7", d.DwellingUnits(0), d.DwellingUnits(1))(d.UnitThermalInsulation)
                                                 Grade("3", d.DwellingUnits(2))(d.UnitThermalInsulation)
                                             End Sub)
        ' The first click only switches the window into choosing a period, as the status text
        ' shows.
        Click(Me._window, "_changeRequestTimeButton")
        Assert.Equal("申請予定時期を選択してください。", Me._window.StatusLabel.Text)
        ' Yes confirms the earlier period and lets the grades it does not allow be cleared.
        Using Answer(Press("Yes"))
            Click(Me._window, "_select20230401AfterButton")
        End Using
        Assert.Equal(TimingOfApplicationKeys.After230401, doc.Properties.TimingOfApplication)
        ' Only the grade-6 group is left, so under After230401 grade 8 is removed.
        Assert.Equal({"6"}, doc.UnitThermalPrimaryEnergy.Groups.Cast(Of Group)().Select(Function(g) g.DataDictionary(1)))
        ' 5-1 は 2023/04/01 以降も等級7まで。地域の無い等級3のグループも残ります。
        Assert.Equal({"7", "3"}, doc.UnitThermalInsulation.Groups.Cast(Of Group)().Select(Function(g) g.DataDictionary(1)))
        Assert.True(Member(Of Button)("_menuUnitThermalButton").Enabled)
    End Sub

    <Fact>
    Public Sub AnsweringNoKeepsTheGrades()
        ' One grade-8 primary-energy group covers every unit, and answering No has to leave it in
        ' place.
        Dim doc As Document = Me.OpenProject(Sub(d) Grade("8", d.DwellingUnits.ToArray())(d.UnitThermalPrimaryEnergy))
        Click(Me._window, "_changeRequestTimeButton")
        Using Answer(Press("No"))
            Click(Me._window, "_select20230401AfterButton")
        End Using
        ' Only the group count is checked; the period chosen after No is not.
        Assert.Equal(1, doc.UnitThermalPrimaryEnergy.Groups.Count)
    End Sub

    <Fact>
    Public Sub MovingFrom2022To2023SelectsThermalItemsOnUnitsThatSelectOtherItems()
        Dim doc As Document = Me.OpenProject(Sub(d)
                                                 ' Starts from After220401, and every unit and the
                                                 ' document select only 空気6_1.
                                                 d.Properties.TimingOfApplication = TimingOfApplicationKeys.After220401
                                                 For Each states As EvaluationItemSelectedStateCollection In d.DwellingUnits.Select(Function(r) r.EvaluationItemSelectedStates).Concat({d.EvaluationItemSelectedStates})
                                                     For Each state As EvaluationItemSelectedState In states.Values
                                                         state.Selected = False
                                                     Next
                                                     states(EvaluationItemTypeKeys.空気6_1).Selected = True
                                                 Next
                                             End Sub)
        Click(Me._window, "_changeRequestTimeButton")
        Using Answer(Press("Yes"))
            Click(Me._window, "_select20230401AfterButton")
        End Using
        ' Checks that every unit selects both 5-1 and 5-2.
        Dim thermal = Function(d As Document) d.DwellingUnits.All(Function(r) r.EvaluationItemSelectedStates(EvaluationItemTypeKeys.温熱5_1).Selected AndAlso r.EvaluationItemSelectedStates(EvaluationItemTypeKeys.温熱5_2).Selected)
        Assert.True(thermal(doc))
        ' Saving and reopening shows that the added selections were written to the file, not only
        ' kept in memory.
        Member(Of ToolStripMenuItem)("saveMenuItem").PerformClick()
        Assert.True(Me._window.OpenDocument(doc.FilePath, False))
        Assert.True(thermal(Me._root.ActiveDocument))
    End Sub

    <Fact>
    Public Sub TheMaximum51GradeFollowsThePeriod()
        ' Maps each of the five periods to its highest 5-1 grade. The two earliest give 4 and 5,
        ' the next gives 5, and the last two give 7.
        Assert.Equal({4, 5, 5, 7, 7}, {TimingOfApplicationKeys.After220220, TimingOfApplicationKeys.After220401, TimingOfApplicationKeys.After221001, TimingOfApplicationKeys.After230401, TimingOfApplicationKeys.After260401}.Select(AddressOf UnitThermal.GetMaxRank))
    End Sub

    <Fact>
    Public Sub SectionButtonsFollowTheSelectedItemsAndAreColouredByCompleteness()
        ' An empty setup leaves only the shared content, with four items selected.
        Me.OpenProject(Sub(d)
                       End Sub)
        Assert.Equal("処理を選択してください。", Me._window.StatusLabel.Text)
        Dim security As Button = Member(Of Button)("_menuUnitSecurityButton")
        Dim oldPerson As Button = Member(Of Button)("_menuUnitOldPersonExclusiveButton")
        Dim sound As Button = Member(Of Button)("_menuUnitSoundButton")
        ' Security and the exclusive elderly section are selected in OpenProject, and sound is
        ' not.
        Assert.Equal({True, True, False}, {security.Enabled, oldPerson.Enabled, sound.Enabled})
        ' The security page has its group and shows as complete, the elderly page has none, and
        ' the button for the unselected sound item keeps the default colour.
        Assert.Equal({Color.PaleGreen, Color.LightPink, SystemColors.Control}, {security.BackColor, oldPerson.BackColor, sound.BackColor})
    End Sub

    <Fact>
    Public Sub AnEvaluatedFileBecomesAModifyFileWithItsUnitsAndIssueNumbers()
        ' Only the evaluated flag is set, which makes the modify-design button start a new modify
        ' file.
        Dim evaluated As Document = Me.OpenProject(Sub(d) d.Properties.Evaluated = True)
        Dim evaluatedPath As String = evaluated.FilePath
        ' Answers, in order: a Yes confirmation, the start dialog with its issue number parts and
        ' branch range, then a second Yes.
        Using Answer(Press("Yes"),
                     Dialog(Of ModifyStartupDialog)(Sub(f)
                                                        f.Controls.Find("_issueNumber2", True)(0).Text = "12"
                                                        f.Controls.Find("_issueNumber3", True)(0).Text = "3456"
                                                        ' The range 00007 to 00010 holds four numbers, one
                                                        ' for each of the four units. The assertion below
                                                        ' expects them handed out in order.
                                                        f.Controls.Find("_issueBranchFrom", True)(0).Text = "00007"
                                                        f.Controls.Find("_issueBranchTo", True)(0).Text = "00010"
                                                        Click(f, "_okButton")
                                                    End Sub),
                     Press("Yes"))
            Click(Me._window, "_modifyDesignButton")
        End Using
        Dim doc As Document = Me._root.ActiveDocument
        ' The new file takes the name GetModifyDesignFileName gives for change number 1, and its
        ' modify count is 1.
        Assert.Equal(evaluated.GetModifyDesignFileName(1), doc.FilePath)
        Assert.Equal({ProjectFileModeKeys.変更.ToString(), "1"}, {doc.Properties.ProjectFileMode.ToString(), doc.Properties.ModifyCount.ToString()})
        Assert.Equal({"00007", "00008", "00009", "00010"}, doc.ModifyRooms.Cast(Of ModifyRoom)().Select(Function(r) r.DeliveryNumber_Low))
        Assert.Equal(CInt(ModifyRoomRangeKeys.全住戸), doc.ApplicationChangeOutline.GetIntValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分))
        ' The upper issue number contains the typed parts 12 and 3456 in the layout the assertion
        ' spells out.
        Assert.Equal("019-12-3456-1-2-", doc.ApplicationChangeOutline.GetValue(DocumentApplicationChangeOutlineKeys.交付番号上))
        Assert.Equal("住戸構成図の変更(任意)、および変更する表示事項を選択してください。", Me._window.StatusLabel.Text)
        ' The evaluated file is left where it was next to the new modify file.
        Assert.True(File.Exists(evaluatedPath))
    End Sub

    <Fact>
    Public Sub CancellingTheStartDialogReopensTheEvaluatedFile()
        Dim evaluated As Document = Me.OpenProject(Sub(d) d.Properties.Evaluated = True)
        ' Cancelling the start dialog leads to a second Yes box before the evaluated file is
        ' reopened.
        Using Answer(Press("Yes"), Dialog(Of ModifyStartupDialog)(Sub(f) Click(f, "_cancelButton")), Press("Yes"))
            Click(Me._window, "_modifyDesignButton")
        End Using
        Assert.Equal(evaluated.FilePath, Me._root.ActiveDocument.FilePath)
        Assert.Equal(ProjectFileModeKeys.新規, Me._root.ActiveDocument.Properties.ProjectFileMode)
        ' No modify file for change number 1 was written.
        Assert.False(File.Exists(evaluated.GetModifyDesignFileName(1)))
    End Sub

    <Fact>
    Public Sub TheSelectedDisplayItemsEnableTheirSectionButtons()
        Dim doc As Document = Me.OpenProject(Sub(d)
                                                 ' Each valid unit gets a modify room with no items,
                                                 ' which is why the security button starts disabled.
                                                 d.ConvertModifyDesignDocument()
                                                 For Each room As DiagramRoom In d.DiagramRoot.Rooms.ToValidUnits()
                                                     d.ModifyRooms.Add().CurrentRoom = room
                                                 Next
                                             End Sub)
        Dim security As Button = Member(Of Button)("_menuUnitSecurityButton")
        Assert.False(security.Enabled)
        Using Answer(Dialog(Of SelectDisplayItemDialog)(Sub(f)
                                                              Dim sheet As DataGridView = f.Controls.OfType(Of DataGridView)().First()
                                                              ' Columns are found by header text equal to the
                                                              ' WorkPageKeys name, not by position.
                                                              Dim column As Integer = sheet.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = WorkPageKeys.住戸_防犯.ToString()).Index
                                                              ' Two cells are ticked. The assertions expect them
                                                              ' to end up as the first modify room's 住棟_構造 and
                                                              ' 住戸_防犯 items.
                                                              sheet(column, 1).Value = True
                                                              sheet(0, 0).Value = True
                                                              ' The OK button is found by its DialogResult inside
                                                              ' the first panel, so its caption does not matter.
                                                              f.Controls.OfType(Of Panel)().First().Controls.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                                                          End Sub))
            Click(Me._window, "_modifyDisplayItemButton")
        End Using
        Assert.True(doc.Properties.RoomDecided)
        Assert.Equal(New WorkPageKeys() {WorkPageKeys.住棟_構造, WorkPageKeys.住戸_防犯}, doc.ModifyRooms.First().ModifyItems.ToArray())
        Assert.True(security.Enabled)
        ' The section button carries its command in Tag, which is the same object the command
        ' collection returns for the page key.
        Assert.Same(Me._root.Commands.GetCommandFromWorkPageKey(WorkPageKeys.住戸_防犯), security.Tag)
        Assert.True(Member(Of Button)("_menuBuildingStructureButton").Enabled)
        Assert.Equal("設計内容の変更が終了したら申請ファイルの作成を行ってください。", Me._window.StatusLabel.Text)
    End Sub

    <Fact>
    Public Sub ImportingTheDesignDataKeepsAChangedRenewalEntryOnceWithAllItsLevels()
        ' A separate design file whose one renewal entry covers units 3 and 4.
        Dim design As Document = New Documents(Nothing).Add()
        design.UnitRenewal.SetValue(DocumentUnitRenewalKeys.設計内容数, "1")
        design.UnitRenewal.SetValue(design.UnitRenewal.GetDataKey(0, DocumentUnitRenewalKeys.住戸Key), "3,4")
        design.FilePath = Path.Combine(Me._folder, "設計評価." & Document.DefaultFileExtension)
        design.Save()
        design.Close()
        Dim doc As Document = Me.OpenProject(Sub(d)
                                                 d.ConvertModifyDesignDocument()
                                                 ' Only units 101 and 102 are changed, and both have
                                                 ' the renewal item.
                                                 For Each room As DiagramRoom In d.DwellingUnits.Take(2)
                                                     With d.ModifyRooms.Add()
                                                         .CurrentRoom = room
                                                         .ModifyItems.Add(WorkPageKeys.住戸_更新対策)
                                                     End With
                                                 Next
                                                 ' One entry for the two changed units 101 and 102, on two levels.
                                                 With d.UnitRenewal
                                                     .SetValue(DocumentUnitRenewalKeys.設計内容数, "1")
                                                     .SetValue(.GetDataKey(0, DocumentUnitRenewalKeys.住戸Key), "1,2")
                                                     .SetValue(.GetDataKey(0, DocumentUnitRenewalKeys.層数), "2")
                                                     .SetValue(.GetDataKey(0, DocumentUnitRenewalKeys.躯体天井高_表示値, 1), "2400")
                                                 End With
                                             End Sub)
        ' Picks the design file, then dismisses the two OK boxes the import shows.
        Using Answer(FileDialog(design.FilePath), Press("OK"), Press("OK"))
            Click(Me._window, "_importDesignDocumentButton")
        End Using
        With doc.UnitRenewal
            ' After the import there are two entries. Index 0 is the imported 3,4 entry, and the
            ' changed 1,2 entry moves to index 1 with its 2400 value at level 1 intact.
            Assert.Equal({"2", "3,4", "1,2", "2400"}, {.GetValue(DocumentUnitRenewalKeys.設計内容数), .GetValue(.GetDataKey(0, DocumentUnitRenewalKeys.住戸Key)), .GetValue(.GetDataKey(1, DocumentUnitRenewalKeys.住戸Key)), .GetValue(.GetDataKey(1, DocumentUnitRenewalKeys.躯体天井高_表示値, 1))})
        End With
    End Sub

    <Fact>
    Public Sub TheItemSelectionChangesWhichUnitButtonsAreEnabled()
        Dim doc As Document = Me.OpenProject(Sub(d)
                                             End Sub)
        Dim sound As Button = Member(Of Button)("_menuUnitSoundButton")
        Assert.False(sound.Enabled)
        ' Ticks rows 0 and 2 of the 音8_1 column. Afterwards the document-level item and only the
        ' second valid unit are expected to be selected.
        Using Answer(Dialog(Of UnitEvaluationItemSelectDialog)(Sub(f)
                                                                     Dim sheet As DataGridView = f.Controls.OfType(Of DataGridView)().First()
                                                                     Dim column As Integer = sheet.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = "音8_1").Index
                                                                     sheet(column, 0).Value = True
                                                                     sheet(column, 2).Value = True
                                                                     f.Controls.OfType(Of Panel)().First().Controls.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                                                                 End Sub))
            Member(Of ToolStripMenuItem)("_unitEvaluateItemSelectToolStripMenuItem").PerformClick()
        End Using
        Assert.True(doc.EvaluationItemSelectedStates(EvaluationItemTypeKeys.音8_1).Selected)
        Assert.Equal({False, True, False, False}, doc.DiagramRoot.Rooms.ToValidUnits().Select(Function(r) r.EvaluationItemSelectedStates(EvaluationItemTypeKeys.音8_1).Selected))
        Assert.True(sound.Enabled)
    End Sub

    <Fact>
    Public Sub RevisionHistoryListsTheHistory()
        Me.OpenProject(Sub(d)
                           ' A single history entry of type 受付番号入力 with a time of day.
                           Dim history As RevisionHistory = d.RevisionHistories.Add()
                           history.Type = RevisionHistoryTypeKeys.受付番号入力
                           history.DateProperty = New Date(2026, 5, 1, 9, 30, 0)
                       End Sub)
        Dim lines As String() = Nothing
        Using Answer(Dialog(Of RevisionHistoryDialog)(Sub(f)
                                                            ' Each row's subitems are joined with spaces:
                                                            ' number, type and formatted time. The dialog is
                                                            ' then closed so the Click below returns.
                                                            lines = f.Controls.OfType(Of ListView)().First().Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
                                                            f.Close()
                                                        End Sub))
            Click(Me._window, "_revisionHistoryButton")
        End Using
        Assert.Equal({"1 受付番号入力 2026/05/01 09:30"}, lines)
    End Sub

    <Fact>
    Public Sub TheApplicationXmlHoldsTheDocumentsDataUnderTheToolsNames()
        Dim doc As Document = Me.OpenProject(Sub(d)
                                                 d.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.設計者資格, "2")
                                                 ' An offset of 3 from 建築主１会社名フリガナ lands on the field
                                                 ' that the XML writes as the name of co-owner number
                                                 ' 2.
                                                 d.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.建築主１会社名フリガナ + 3, "建築 一郎")
                                                 d.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.都市計画区域, "3")
                                                 d.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.建て方, "長屋")
                                             End Sub)
        Dim fileName As String = Path.Combine(Me._folder, "EA.xml")
        ' Calls the writer directly, bypassing the button and its file dialog.
        Call New OutputXmlDocument(Me._root).outputXmlFile(fileName)
        Dim xml As New XmlDocument()
        xml.Load(fileName)
        ' Reads the text of a node under 確認申請書_建築物 of the root element.
        Dim read = Function(path As String) xml.DocumentElement.SelectSingleNode("確認申請書_建築物/" & path).InnerText
        Assert.Equal("建築 花子", read("第二面/建築主/氏名"))
        Assert.Equal("建築 一郎", read("第二面/その他の建築主/建築主[番号='2']/氏名"))
        Assert.Equal("二級", read("第二面/設計者/資格_種別"))
        ' Stored code 3 comes out as three flags, 1, 0 and 0, joined here into "100", plus 市街化調整区域
        ' set to 1 on the next line.
        Assert.Equal("100", read("第三面/都市計画区域の内外の別等/都市計画区域内") & read("第三面/都市計画区域の内外の別等/準都市計画区域内") & read("第三面/都市計画区域の内外の別等/都市計画区域及び準都市計画区域外"))
        Assert.Equal("1", read("第三面/都市計画区域の内外の別等/都市計画区域区分/市街化調整区域"))
        ' The text value 長屋 is written as the code 08020 under 主要用途.
        Assert.Equal("08020", read("第三面/主要用途/区分"))
        Assert.Equal("1", xml.DocumentElement.SelectSingleNode("基本情報/区分").InnerText)
    End Sub

    <Fact>
    Public Sub AnEmptyValueIsWrittenAsAnEmptyElement()
        ' An apply date is set so the XML is written, and the company name is left empty.
        Me.OpenProject(Sub(d)
                           d.Properties.ApplyDate = "2026/12/01"
                           d.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.構造, "0")
                           d.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.申請者会社名, "")
                           d.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.申請者氏名, "甲野 太郎")
                       End Sub)
        Dim fileName As String = Path.Combine(Me._folder, "申請.xml")
        Using Answer(FileDialog(fileName))
            Click(Me._window, "_outputXMLPublicButton")
        End Using
        ' Keeps whitespace so that a whitespace-only value would not read back as empty.
        Dim xml As New XmlDocument() With {.PreserveWhitespace = True}
        xml.Load(fileName)
        Assert.Equal({"", "甲野 太郎"}, {xml.SelectSingleNode("//第一面/申請者/会社名").InnerText, xml.SelectSingleNode("//第一面/申請者/氏名").InnerText})
    End Sub

    <Fact>
    Public Sub WithoutTheApplyDateNoXmlIsWritten()
        ' No apply date is set, so the button should stop before writing anything.
        Me.OpenProject(Sub(d) d.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.構造, "0"))
        Dim fileName As String = Path.Combine(Me._folder, "申請.xml")
        ' The OK box comes first. The queued file dialog should never appear, and its pair is
        ' dropped when the timer is disposed.
        Using Answer(Press("OK"), FileDialog(fileName))
            Click(Me._window, "_outputXMLPublicButton")
            ' Pumps any pending messages so a late save would have run before the file check.
            Application.DoEvents()
        End Using
        Assert.False(File.Exists(fileName))
    End Sub

End Class
