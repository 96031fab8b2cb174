Imports System.IO
Imports Belsara.DocumentObjects
Imports Belsara.ElTabelle
Imports Belsara.FixedDataObjects
Imports Belsara.PrintDocumentObjects
Imports FENLANIX.AST
Imports GrapeCity.Win.ElTabelleSheet
Imports Keys = Belsara.DocumentObjects.DocumentLongTermApplicationKeys

' Windows Forms under Mono takes one UI thread at a time: the test classes that make forms run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds dialogs and pages on live documents; each test makes its own Root, so no state is shared
''' between tests.
''' </summary>
Public Class DiagramAndLongTermTests

    ''' <summary>Rooms 101.. on one floor, type names B, A, B, A, ...; the document is active.</summary>
    Private Shared Function NewDocument(root As Root, count As Integer) As Document
        Dim doc As Document = root.Documents.Add()
        ' Made active because code such as the WorkPageFormBase constructor takes
        ' root.ActiveDocument.
        root.Documents.ActiveItem = doc
        Dim floor As DiagramFloor = doc.DiagramRoot.Floors.Add("1階")
        For i As Integer = 1 To count
            Dim room As DiagramRoom = doc.DiagramRoot.Rooms.Add(floor, i)
            room.Text = CStr(100 + i)
            ' Odd numbers get B and even numbers A, so for count 3 the rooms are 101 B, 102 A and
            ' 103 B.
            room.PlanTypeName = If(i Mod 2 = 0, "A", "B")
            room.UnitFloorArea = "70.5"
            room.LivingRoomArea = "50"
        Next
        Return doc
    End Function

    Private Shared Function RowOf(sheet As Sheet, unitText As String) As Integer
        ' Column 1 holds the unit number; First throws when no row matches, which fails the test.
        Return Enumerable.Range(0, sheet.MaxRows).First(Function(r) sheet(1, r).Text = unitText)
    End Function

    Private Shared Function ColumnText(sheet As Sheet, column As Integer) As String()
        ' Every row up to MaxRows is read, empty ones included, so comparing with a fixed array
        ' also checks the sheet's row count.
        Return Enumerable.Range(0, sheet.MaxRows).Select(Function(r) sheet(column, r).Text).ToArray()
    End Function

    <Fact>
    Public Sub UnitTableShowsUnitsTotalsBalconiesAndStoresToTheRoomsOnOk()
        Dim root As New Root()
        Dim doc As Document = NewDocument(root, 3)
        ' Rooms(2) is unit 102 here.
        Dim room As DiagramRoom = doc.DiagramRoot.Rooms(2)
        room.BalconyAreas(DiagramRoom.BalconyAreaTypes.a) = "4"
        room.UnitInfos(DiagramRoom.UnitInfoTypes.当該住戸への経路_エレベーター) = True
        ' Unit 103 is disabled and must not get a row.
        doc.DiagramRoot.Rooms(3).Enabled = False

        Using dialog As New DiagramUnitTableDialog(doc.DiagramRoot)
            Dim sheet As Sheet = dialog._sheet
            ' Type A comes before B by default, so 102 precedes 101, and the disabled 103 is
            ' absent.
            Assert.Equal({"102", "101"}, ColumnText(sheet, 1))
            Dim row As Integer = RowOf(sheet, "102")
            Assert.Equal("70.5", sheet(3, row).Text)
            Assert.Equal("4", sheet(9, row).Text)
            Assert.True(ElTabelleTools.GetCellCheckBoxStatus(sheet(12, row)))

            ' Typing balcony b in column 7 updates the total in column 9 at once: 4 + 2.5 = 6.5.
            sheet(7, row).Text = "2.5"
            Assert.Equal("6.5", sheet(9, row).Text)
            sheet(13, row).Value = True
            sheet(3, row).Text = "71"
            ' PerformClick does nothing on a button that cannot be selected, so the dialog is
            ' shown first.
            dialog.Show()
            dialog._okButton.PerformClick()
        End Using

        ' OK writes the edited row back to the room, including the column 13 check as the wall
        ' item.
        Assert.Equal("71", room.UnitFloorArea)
        Assert.Equal("2.5", room.BalconyAreas(DiagramRoom.BalconyAreaTypes.b))
        Assert.Equal("6.5", room.TotalBalconyArea)
        Assert.True(room.UnitInfos(DiagramRoom.UnitInfoTypes.界壁_界床の有無_界壁))
    End Sub

    <Fact>
    Public Sub UnitTableSortsByTypeNameAndByUnitNumberPastNineRows()
        Dim root As New Root()
        Dim doc As Document = NewDocument(root, 12)
        Using dialog As New DiagramUnitTableDialog(doc.DiagramRoot)
            Dim sheet As Sheet = dialog._sheet
            ' Checking a sort option reorders the rows immediately, without OK.
            dialog._orderByUnit.Checked = True
            Assert.Equal(Enumerable.Range(101, 12).Select(Function(n) CStr(n)).ToArray(), ColumnText(sheet, 1))
            dialog._orderByType.Checked = True
            ' By type, the A units (the even numbers) come first, and each group is in unit order.
            Assert.Equal({"102", "104", "106", "108", "110", "112", "101", "103", "105", "107", "109", "111"}, ColumnText(sheet, 1))
        End Using
    End Sub

    <Fact>
    Public Sub UnitTableOpensAndStoresTheLongTermAreaOfAUnitThatNeedsTheConfirmation()
        Dim root As New Root()
        Dim doc As Document = NewDocument(root, 2)
        ' With this period and the summary flag set, 101, whose 長期要否 item is selected, is the unit
        ' that gets an editable long-term cell.
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After221001
        doc.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否, "True")
        Dim longTermRoom As DiagramRoom = doc.DiagramRoot.Rooms(1)
        longTermRoom.EvaluationItemSelectedStates(EvaluationItemTypeKeys.長期要否).Selected = True
        ' 102 doesn't need the confirmation: its locked cells keep what it holds.
        doc.DiagramRoot.Rooms(2).LongTermArea = "60"

        Using dialog As New DiagramUnitTableDialog(doc.DiagramRoot)
            Dim sheet As Sheet = dialog._sheet
            ' Column 20 is editable only for the unit that needs the confirmation; column 21 stays
            ' locked even there.
            Assert.False(sheet(20, RowOf(sheet, "101")).Lock)
            Assert.True(sheet(20, RowOf(sheet, "102")).Lock)
            Assert.True(sheet(21, RowOf(sheet, "101")).Lock)
            Assert.StartsWith("※2 認定申請書", dialog.LabelLongTermInputAreaExplanation.Text)
            sheet(20, RowOf(sheet, "101")).Text = "80"
            dialog.Show()
            dialog._okButton.PerformClick()
        End Using

        Assert.Equal({"80", "60"}, {longTermRoom.LongTermArea, doc.DiagramRoot.Rooms(2).LongTermArea})
    End Sub

    <Fact>
    Public Sub LongTermPageKeepsWhatIsTypedThroughSaveAndReopen()
        Dim root As New Root()
        Dim doc As Document = NewDocument(root, 1)
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After221001
        ' The page takes the active document, so NewDocument having made doc active matters here.
        Dim page As New LongTermApplication(root, WorkPageContainerKeys.長期, LongTermApplianceTypes.No4)
        ' RefreshPage fills the controls from the document before anything is typed; StorePage
        ' later writes them back.
        page.RefreshPage()
        page._4destinationTextbox.Text = "○○市長"
        page._4scheduledApplicationDate.Value = New Date(2027, 3, 4)
        page._4apartmentManageCheckbox.Checked = True
        page._4maintenanceAfterConstructionTextbox2.Text = "10年ごとに点検"
        page._4AdminDecision.Text = "2028年4月"
        page._applicant3NameTextbox1.Text = "共同申請者"
        page._proxyNameTextBox.Text = "代理 太郎"
        page.StorePage()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & Document.DefaultFileExtension)
        doc.FilePath = path
        doc.Save()
        doc.Close()

        Dim reopened As Document = root.Documents.Add()
        reopened.Open(path)
        ' Made active before the second page is built, since that page reads the active document.
        root.Documents.ActiveItem = reopened
        ' StorePage records the No4 form as "4" in the document.
        Assert.Equal("4", reopened.LongTermApplication.GetValue(Keys.認定申請書の様式))
        Dim shown As New LongTermApplication(root, WorkPageContainerKeys.長期, LongTermApplianceTypes.No4)
        shown.RefreshPage()
        Assert.Equal("○○市長", shown._4destinationTextbox.Text)
        ' Only the date is compared, since the picker's value can carry a time part.
        Assert.Equal(New Date(2027, 3, 4), shown._4scheduledApplicationDate.Value.Date)
        Assert.True(shown._4apartmentManageCheckbox.Checked)
        Assert.False(shown._4noApartmentManageCheckbox.Checked)
        Assert.Equal("10年ごとに点検", shown._4maintenanceAfterConstructionTextbox2.Text)
        ' Compared with the first page's text rather than the typed literal, so whatever form the
        ' control gave the entry must survive saving.
        Assert.Equal(page._4AdminDecision.Text, shown._4AdminDecision.Text)
        Assert.Equal("共同申請者", shown._applicant3NameTextbox1.Text)
        Assert.Equal("代理 太郎", shown._proxyNameTextBox.Text)
        reopened.Close()
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub LongTermTextsFollowThePeriodAndTheApplyLawCheckBox()
        Dim root As New Root()
        Dim doc As Document = NewDocument(root, 1)
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After230401
        Dim page As New LongTermApplication(root, WorkPageContainerKeys.長期, LongTermApplianceTypes.No1)
        ' The asserts follow a second RefreshPage, so a repeated refresh must leave these texts as
        ' set.
        page.RefreshPage()
        page.RefreshPage()
        Assert.StartsWith("３．「住宅の建築", page.Label89.Text)
        Assert.StartsWith("６．記入欄", page.Label121.Text)
        Assert.Contains("第５条の８", page.Label196.Text)
        ' Checking the box changes the overview comment at once, without a refresh.
        page._1applyLawChecbox.Checked = True
        Assert.Equal("別添住宅性能評価書による", page._1longTermOverviewCommentLabel.Text)

        ' An earlier period renumbers the headings on the next refresh: 3 becomes 2 and 6 becomes
        ' 4.
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After220401
        page.RefreshPage()
        Assert.StartsWith("２．「住宅の建築", page.Label89.Text)
        Assert.StartsWith("４．記入欄", page.Label121.Text)

        ' A later period changes the cited article numbers.
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After260401
        page.RefreshPage()
        Assert.Contains("第５条の18", page.Label196.Text)
        Assert.Contains("第１条の12", page.Label201.Text)
    End Sub

End Class
