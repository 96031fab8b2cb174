Imports System.Windows.Forms
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports FENLANIX.AST

''' <summary>
''' 住戸のページ: 5-2 一次エネルギー消費量等級のグループ登録と温熱環境 評価書の表示入力。
''' ページはフォームに載せて表示し、ダイアログとメッセージボックスにはタイマーでボタンを押して答えます。
''' </summary>
Public Class UnitPageTests
    Implements IDisposable

    ''' <summary>ページを載せたフォーム(テストの終わりに閉じる)</summary>
    Private _host As Form

    ''' <summary>東京都の建物、1階に住戸 101-103、申請時期 timing のドキュメントを持つ Root</summary>
    Private Shared Function NewRoot(timing As TimingOfApplicationKeys) As Root
        ' Setting ActiveItem makes the document root.ActiveDocument, which the pages and asserts
        ' read.
        Dim root As New Root()
        Dim doc As Document = root.Documents.Add()
        root.Documents.ActiveItem = doc
        Dim floor As DiagramFloor = doc.DiagramRoot.Floors.Add("1階")
        For i As Integer = 1 To 3
            ' Rooms 1 to 3 on the floor get the texts 101, 102 and 103. They appear in this order
            ' in the unit list and in the sheet rows.
            doc.DiagramRoot.Rooms.Add(floor, i).Text = "10" & i
        Next
        doc.Properties.TimingOfApplication = timing
        ' The prefecture is fixed so that an area outside it triggers the confirmation checked in
        ' the region test.
        doc.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.地名都道府県, "東京都")
        Return root
    End Function

    ''' <summary>ページをフォームに載せて表示し、コンテナと同じく RefreshPage を呼ぶ</summary>
    Private Function Show(Of T As WorkPage)(page As T) As T
        ' The page is added to a new host form that Dispose closes. The host is replaced on each
        ' call, and a test shows one page.
        _host = New Form With {.Size = New Drawing.Size(1000, 700)}
        _host.Controls.Add(page)
        page.Show()
        _host.Show()
        ' RefreshPage runs after the host is visible, as the container does. DoEvents then flushes
        ' the queued messages.
        page.RefreshPage()
        Application.DoEvents()
        Return page
    End Function

    Private Shared Function Find(Of T As Control)(page As Control, name As String) As T
        ' The search covers all descendants. Single throws unless exactly one control has the
        ' name.
        Return DirectCast(page.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function FindButton(page As Control, text As String) As Button
        ' First throws when no button carries the text.
        Return All(page).OfType(Of Button)().First(Function(b) b.Text = text)
    End Function

    Private Shared Function All(parent As Control) As IEnumerable(Of Control)
        ' Controls are flattened depth-first, each parent before its children, so buttons nested
        ' in panels are found.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>action の間、一番手前のモーダルのフォームのボタンを answers の文字の順に押す</summary>
    Private Shared Sub Answering(action As Action, ParamArray answers As String())
        Dim queue As New Queue(Of String)(answers)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' A dialog opened from another dialog is later in
                                       ' OpenForms, so the last modal form is the one waiting for
                                       ' input.
                                       Dim form As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                       Dim button As Button = If(form Is Nothing OrElse queue.Count = 0, Nothing, All(form).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = queue.Peek()))
                                       ' With no modal form yet, or the expected button absent,
                                       ' the tick does nothing and tries again 100 ms later.
                                       If button Is Nothing Then Return
                                       queue.Dequeue()
                                       ' タイマーの処理の外で押す(押した先で開くモーダルにもタイマーが答えられるように)
                                       form.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                                   End Sub
            timer.Start()
            ' The action usually blocks in a modal loop, where the timer keeps ticking.
            action()
        End Using
        ' Every expected answer must have been given. For example, "OK", "No", "キャンセル" needs three
        ' dialogs answered in that order.
        Assert.Empty(queue)
    End Sub

    Private Shared Sub Register(page As UnitThermalPrimaryEnergy, units As Integer(), ParamArray answers As String())
        Dim unitList As CheckedListBox = Find(Of CheckedListBox)(page, "_unitListBox")
        For i As Integer = 0 To unitList.Items.Count - 1
            ' Units are chosen by list index (0 is 101), and every unchecked index is cleared, so
            ' a previous registration's checks do not carry over.
            unitList.SetItemChecked(i, units.Contains(i))
        Next
        Answering(Sub() Find(Of Button)(page, "_registButton").PerformClick(), answers)
    End Sub

    Private Shared Function Grade(page As UnitThermalPrimaryEnergy, text As String) As CheckBox
        ' Grades are matched by their full-width label text.
        Return Find(Of Belsara.UserControlObjects.GroupCheckBox)(page, "_rankGroupCheckBox").Items.Single(Function(c) c.Text = text)
    End Function

    <Fact>
    Public Sub RegistersTheCheckedUnitsAsAGroupAndShowsEachGroupAgain()
        Dim root As Root = NewRoot(TimingOfApplicationKeys.After251201)
        Dim page As UnitThermalPrimaryEnergy = Show(New UnitThermalPrimaryEnergy(root, WorkPageContainerKeys.住戸))
        ' With this timing, the grade list includes 等級８ and 等級７. The earlier timing in the next
        ' test shows only four grades.
        Assert.Equal({"等級８", "等級７", "等級６", "等級５", "等級４", "等級１"}, Find(Of Belsara.UserControlObjects.GroupCheckBox)(page, "_rankGroupCheckBox").Items.Select(Function(c) c.Text))

        Grade(page, "等級６").Checked = True
        Find(Of CheckBox)(page, "_newStandardCheckBox1").Checked = True
        Register(page, {0, 1}, "OK")
        Grade(page, "等級４").Checked = True
        Find(Of CheckBox)(page, "_credentialPartCheckBox").Checked = True
        Register(page, {2}, "OK")

        Dim groups As GroupCollection = root.ActiveDocument.UnitThermalPrimaryEnergy.Groups
        ' Group summaries use half-width digits, unlike the full-width check box labels.
        Assert.Equal({"等級6", "等級4"}, groups.Select(Function(g) g.Summary))
        Assert.Equal({"101", "102"}, groups.First().UnitList.Select(Function(r) r.Text))
        Assert.Equal("True", groups.First().DataDictionary(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準))
        ' Selecting a group reloads its saved values into the controls. The part check box, set
        ' only for the second group, reads False here.
        Find(Of ListView)(page, "_groupListView").Items(0).Selected = True
        Assert.True(Grade(page, "等級６").Checked)
        Assert.True(Find(Of CheckBox)(page, "_newStandardCheckBox1").Checked)
        Assert.False(Find(Of CheckBox)(page, "_credentialPartCheckBox").Checked)
    End Sub

    <Fact>
    Public Sub ARegionNotOfTheBuildingsPrefectureIsRegisteredOnlyWhenConfirmed()
        Dim root As Root = NewRoot(TimingOfApplicationKeys.After220401)
        Dim page As UnitThermalPrimaryEnergy = Show(New UnitThermalPrimaryEnergy(root, WorkPageContainerKeys.住戸))
        Assert.Equal({"等級６", "等級５", "等級４", "等級１"}, Find(Of Belsara.UserControlObjects.GroupCheckBox)(page, "_rankGroupCheckBox").Items.Select(Function(c) c.Text))
        Grade(page, "等級５").Checked = True
        Find(Of CheckBox)(page, "_areaCheckBox2").Checked = True
        ' Area 2 is outside the building's prefecture, so a Yes/No confirmation follows OK.
        ' Answering No and then キャンセル leaves no group.
        Register(page, {0}, "OK", "No", "キャンセル")
        Assert.Equal(0, root.ActiveDocument.UnitThermalPrimaryEnergy.Groups.Count)
        Register(page, {0}, "OK", "Yes")
        ' Answering Yes registers the group with the area as chosen.
        Assert.Equal("2", root.ActiveDocument.UnitThermalPrimaryEnergy.Groups.Single().DataDictionary(DocumentUnitThermalPrimaryEnergyKeys.地域区分))
        Find(Of CheckBox)(page, "_areaCheckBox6").Checked = True
        ' Area 6 needs no confirmation, so OK alone registers the second group for unit 102.
        Register(page, {1}, "OK")
        Assert.Equal(2, root.ActiveDocument.UnitThermalPrimaryEnergy.Groups.Count)
    End Sub

    <Fact>
    Public Sub ACredentialWithoutItsNumberIsNotRegistered()
        Dim root As Root = NewRoot(TimingOfApplicationKeys.After251201)
        Dim page As UnitThermalPrimaryEnergy = Show(New UnitThermalPrimaryEnergy(root, WorkPageContainerKeys.住戸))
        Find(Of CheckBox)(page, "_credentialCheckBox").Checked = True
        Find(Of CheckBox)(page, "_credentialMethodCheckBox1").Checked = True
        Register(page, {0}, "OK")
        ' OK is answered, but without a credential number no group is added.
        Assert.Equal(0, root.ActiveDocument.UnitThermalPrimaryEnergy.Groups.Count)
    End Sub

    ''' <summary>101 と 102 が等級7のグループ(一次エネルギー消費量の入力あり、表示、値 80)の Root</summary>
    Private Shared Function NewReportRoot() As Root
        Dim root As Root = NewRoot(TimingOfApplicationKeys.After251201)
        Dim group As Group = root.ActiveDocument.UnitThermalPrimaryEnergy.Groups.Add()
        ' The first two valid units, 101 and 102, join the group. 103 stays outside it.
        group.UnitList.AddRange(root.ActiveDocument.DiagramRoot.Rooms.ToValidUnitsEx.Take(2))
        For Each entry In New Dictionary(Of DocumentUnitThermalPrimaryEnergyKeys, String) From {
                {DocumentUnitThermalPrimaryEnergyKeys.等級, "7"},
                {DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準, "True"},
                {DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_表示, "True"},
                {DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_値, "80"}}
            group.DataDictionary(entry.Key) = entry.Value
        Next
        Return root
    End Function

    <Fact>
    Public Sub SavesTheRoomsStatesAndCancelRestoresThem()
        Dim root As Root = NewReportRoot()
        Dim page As UnitThermalEvaluationReport = Show(New UnitThermalEvaluationReport(root, WorkPageContainerKeys.住戸))
        Dim sheet As GrapeCity.Win.ElTabelleSheet.Sheet = Find(Of GrapeCity.Win.ElTabelleSheet.Sheet)(page, "_mainSheet")
        ' The indexer takes the column first and then the row. Rows 0 to 2 are units 101 to 103,
        ' so only the two grouped units show the group's value 80.
        Assert.Equal({"80", "80", ""}, Enumerable.Range(0, 3).Select(Function(r) sheet(10, r).Text))
        ' Column 9 is enabled only for units in a group.
        Assert.Equal({True, True, False}, Enumerable.Range(0, 3).Select(Function(r) sheet(9, r).Enabled))

        sheet(10, 0).Text = "75"
        Answering(Sub() FindButton(page, "変更内容を保存...").PerformClick(), "Yes")
        ' Rooms(1) is the room shown in row 0, so it receives the edited 75.
        Dim room As DiagramRoom = root.ActiveDocument.DiagramRoot.Rooms(1)
        Assert.Equal("75", room.UnitThermalPrimaryEnergyStates.PrimaryEnergy)

        sheet(10, 0).Text = "70"
        Answering(Sub() FindButton(page, "キャンセル").PerformClick(), "Yes")
        ' Cancelling with Yes restores the sheet to the last saved value, not to the value it
        ' first showed.
        Assert.Equal("75", sheet(10, 0).Text)
    End Sub

    <Fact>
    Public Sub InAModifyConstructionFileTheLockedInsulationOfAnUnchangedUnitIsKept()
        Dim root As Root = NewReportRoot()
        ' In a 変更建設 file, the room's existing insulation state makes its UA cell read-only.
        root.ActiveDocument.Properties.ProjectFileMode = ProjectFileModeKeys.変更建設
        Dim room As DiagramRoom = root.ActiveDocument.DiagramRoot.Rooms(1)
        room.UnitThermalInsulationStates = New DiagramRoom.UnitThermalInsulationState With {.ShowUA = True, .UA = "0.6"}
        Dim page As UnitThermalEvaluationReport = Show(New UnitThermalEvaluationReport(root, WorkPageContainerKeys.住戸))
        Assert.False(Find(Of GrapeCity.Win.ElTabelleSheet.Sheet)(page, "_mainSheet")(4, 0).Enabled)
        Answering(Sub() FindButton(page, "変更内容を保存...").PerformClick(), "Yes")
        ' Saving keeps the locked value rather than rewriting it from the sheet.
        Assert.Equal("0.6", room.UnitThermalInsulationStates.UA)
    End Sub

    <Fact>
    Public Sub WithAReceiptNumberSavesOnlyWithAModifyReason()
        Dim root As Root = NewReportRoot()
        ' Once a receipt number is set, saving asks for a modify reason after the Yes.
        root.ActiveDocument.Properties.ReceiptNumber = "R-1"
        Dim page As UnitThermalEvaluationReport = Show(New UnitThermalEvaluationReport(root, WorkPageContainerKeys.住戸))
        Dim sheet As GrapeCity.Win.ElTabelleSheet.Sheet = Find(Of GrapeCity.Win.ElTabelleSheet.Sheet)(page, "_mainSheet")
        Dim room As DiagramRoom = root.ActiveDocument.DiagramRoot.Rooms(1)
        Dim group As Group = root.ActiveDocument.UnitThermalPrimaryEnergy.Groups.Single()

        sheet(10, 0).Text = "75"
        Answering(Sub() FindButton(page, "変更内容を保存...").PerformClick(), "Yes", "キャンセル")
        ' Cancelling the reason dialog saves nothing, so the room still has no state.
        Assert.Null(room.UnitThermalPrimaryEnergyStates)
        Answering(Sub() FindButton(page, "変更内容を保存...").PerformClick(), "Yes", "OK")
        Assert.Equal("75", room.UnitThermalPrimaryEnergyStates.PrimaryEnergy)
        ' Confirming the reason saves the value and adds one modify reason to the group.
        Assert.Equal(1, group.ModifyReasons.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The host form is disposed when the test instance is.
        If _host IsNot Nothing Then _host.Dispose()
    End Sub

End Class
