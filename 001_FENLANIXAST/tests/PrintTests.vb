Imports System.IO
Imports ClosedXML.Excel
Imports Belsara.DocumentObjects
Imports Belsara.PrintDocumentObjects
Imports FENLANIX.AST

Public Class PrintTests

    ''' <summary>
    ''' Each call makes a new folder under the temp path, named by a GUID in "N" form (32 hex
    ''' digits, no hyphens), so `Directory.GetFiles(...).Single()` later finds only the file this
    ''' test printed.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>5-2 groups of regions 6,6,7,6,6,6 print as one page of five region-6 groups and a page for region 7.</summary>
    <Fact>
    Public Sub PrintWritesFiveGroupsToAPageByRegion()
        Dim root As New Root()
        Dim doc As Document = root.Documents.Add()
        ' The sheet name and cell layout asserted below are the ones produced with this timing of
        ' application.
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After220401
        doc.Properties.SubmissionCode = "ID-1"
        For Each region As String In {"6", "6", "7", "6", "6", "6"}
            ' Setting DestGroup to a newly added group makes the three SetValue calls below write
            ' into that group. The loop therefore builds six groups, numbered 1 to 6 in list
            ' order, and group 3 is the only region 7 group.
            doc.UnitThermalPrimaryEnergy.DestGroup = doc.UnitThermalPrimaryEnergy.Groups.Add()
            doc.UnitThermalPrimaryEnergy.SetValue(DocumentUnitThermalPrimaryEnergyKeys.等級, "5")
            doc.UnitThermalPrimaryEnergy.SetValue(DocumentUnitThermalPrimaryEnergyKeys.地域区分, region)
            doc.UnitThermalPrimaryEnergy.SetValue(DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準, "True")
        Next
        ' After the loop, DestGroup is cleared so that later SetValue calls target no group.
        doc.UnitThermalPrimaryEnergy.DestGroup = Nothing
        Dim printer As String = NewFolder()
        ' The print is written into the folder named by PRINTER_DIR. It points at the new empty
        ' folder, so that folder must end up holding exactly one workbook.
        Environment.SetEnvironmentVariable("PRINTER_DIR", printer)

        ' The printer is built on the document and prints in one statement. The instance is not
        ' kept.
        Call New PrintDocumentOfUnit(doc).Print()

        Using book As New XLWorkbook(Directory.GetFiles(printer).Single())
            Dim sheet As IXLWorksheet = book.Worksheet("5-2 一次エネルギー消費量等級")
            ' Group numbers (row 3) in the record columns R, V, Z, AD, AH; region in R2; page 2 starts 52 rows down.
            Assert.Equal({"1", "2", "4", "5", "6"}, {"R", "V", "Z", "AD", "AH"}.Select(Function(c) sheet.Cell(c & "3").GetString()))
            ' Page 1 takes the five region 6 groups (1, 2, 4, 5, 6), so its region cell holds 6.
            Assert.Equal("6", sheet.Cell("R2").GetString())
            ' Group 3 (region 7) goes to page 2, whose rows sit 52 below page 1's. Its number is
            ' at R3 + 52 = R55.
            Assert.Equal("3", sheet.Cell("R55").GetString())
            ' The region of page 2 is at R2 + 52 = R54.
            Assert.Equal("7", sheet.Cell("R54").GetString())
            ' Page 2 holds one group, so its second record column V stays empty.
            Assert.Equal("", sheet.Cell("V55").GetString())
            ' AH is the fifth record column, which holds group 6, so its mark and grade cells
            ' belong to that group.
            Assert.Equal("■", sheet.Cell("AH6").GetString())
            Assert.Equal("5", sheet.Cell("AH39").GetString())
            Assert.Equal("□", sheet.Cell("R53").GetString())
            ' There is one manual break after row 52, giving the two pages traced above.
            Assert.Equal({52}, sheet.PageSetup.RowBreaks)
            Assert.Equal(XLPaperSize.A4Paper, sheet.PageSetup.PaperSize)
        End Using
        ' Printing leaves exactly one entry in the root's TemporaryFiles.
        Assert.Equal(1, root.TemporaryFiles.Count)
    End Sub

    ''' <summary>The export writes 申出書（別添） and a 委任状 per owner with an agent, with the address cut and wrapped by Shift_JIS bytes.</summary>
    <Fact>
    Public Sub ExportWritesTheApplicationBook()
        Dim root As New Root()
        Dim doc As Document = root.Documents.Add()
        With doc.ApplicationSummary
            .SetValue(DocumentApplicationSummaryKeys.地盤の液状化に関する情報提供, "True")
            .SetValue(DocumentApplicationSummaryKeys.液状化情報は申出書による, "True")
            .SetValue(DocumentApplicationSummaryKeys.代理者氏名, "代理 一郎")
            .SetValue(DocumentApplicationSummaryKeys.建築主氏名, "建築 太郎")
            .SetValue(DocumentApplicationSummaryKeys.建築主都道府県, "東京都")
            ' Adding 1 to the enum addresses the key declared right after 建築主２会社名フリガナ. The
            ' assertion on 委任状(2) C22 shows the value lands on the second owner's sheet.
            .SetValue(DocumentApplicationSummaryKeys.建築主２会社名フリガナ + 1, "二番株式会社")
            .SetValue(DocumentApplicationSummaryKeys.委任建築住宅性能評価, "True")
            ' C17 is later asserted to hold this date's year as a number.
            .SetValue(DocumentApplicationSummaryKeys.委任状入力年月日, "2025/04/01")
        End With
        doc.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.地名都道府県, "北海道")
        ' There are 40 two-byte characters in Shift_JIS, 80 bytes in all. After the 6-byte
        ' prefecture, only 27 of them fit in C14's 60 bytes (6 + 54).
        doc.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.地名市区郡, New String("市"c, 40))
        ' There are 70 two-byte characters. They wrap at 60 bytes a line into 30 + 30 + 10
        ' characters in C15.
        doc.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.地名番地, New String("番"c, 70))
        ' Liquefaction data comes only from a project file (the program has no page for it).
        Dim folder As String = NewFolder()
        doc.FilePath = Path.Combine(folder, "p." & Document.DefaultFileExtension)
        doc.Save()
        ' Closing the saved document lets the same Root open the edited copy as a new document.
        doc.Close()
        Dim xml As New Xml.XmlDocument()
        xml.Load(Path.Combine(folder, "p." & Document.DefaultFileExtension))
        ' The Data elements are appended under the node whose Name attribute is
        ' ApplicationLiquefaction, so they load as that page's values.
        Dim page As Xml.XmlNode = xml.SelectSingleNode("//Document[@Name='ApplicationLiquefaction']")
        For Each entry In New Dictionary(Of DocumentApplicationLiquefactionKeys, String) From {
                {DocumentApplicationLiquefactionKeys.広域_液状化マップ_情報, CInt(LiquefyInfoKeys.情報なし).ToString()},
                {DocumentApplicationLiquefactionKeys.全体_備考, "一行目" & vbCrLf & "二行目"}}
            Dim element As Xml.XmlElement = xml.CreateElement("Data")
            ' The key is stored as the enum's integer, in the same form as the value of
            ' 広域_液状化マップ_情報, which is the integer of LiquefyInfoKeys.情報なし.
            element.SetAttribute("Key", CInt(entry.Key).ToString())
            element.InnerText = entry.Value
            page.AppendChild(element)
        Next
        ' The edited XML goes to a second file, so p stays as saved and q is what gets opened.
        xml.Save(Path.Combine(folder, "q." & Document.DefaultFileExtension))
        doc = root.Documents.Add()
        doc.Open(Path.Combine(folder, "q." & Document.DefaultFileExtension))

        ' Export writes into the given folder and returns the full path of the workbook.
        Dim fileName As String = New PrintDocumentExportOfApplication(doc).Export(folder)

        Assert.Equal(Path.Combine(folder, "建設申請書類.xlsx"), fileName)
        Using book As New XLWorkbook(fileName)
            ' A second owner is present, so a second power-of-attorney sheet follows, named with
            ' the "(2)" suffix.
            Assert.Equal({"申出書（別添）", "委任状", "委任状(2)"}, book.Worksheets.Select(Function(s) s.Name))
            Dim form As IXLWorksheet = book.Worksheet("申出書（別添）")
            Assert.Equal({"□", "■", "□"}, {"B2", "C2", "D2"}.Select(Function(c) form.Cell(c).GetString()))
            ' The CRLF typed in the note comes out as a single LF in the cell.
            Assert.Equal("一行目" & vbLf & "二行目", form.Cell("B14").GetString())
            Dim attorney As IXLWorksheet = book.Worksheet("委任状")
            Assert.Equal("代理 一郎", attorney.Cell("C6").GetString())
            Assert.Equal({"■", "□", "■", "□"}, {"C9", "E9", "G9", "I9"}.Select(Function(c) attorney.Cell(c).GetString()))
            Assert.Equal("北海道" & New String("市"c, 27), attorney.Cell("C14").GetString())
            Assert.Equal(New String("番"c, 30) & vbLf & New String("番"c, 30) & vbLf & New String("番"c, 10), attorney.Cell("C15").GetString())
            ' Row 15 is raised to 40.5 points for the three wrapped lines of C15.
            Assert.Equal(40.5, attorney.Row(15).Height)
            Assert.Equal(2025.0, attorney.Cell("C17").Value.GetNumber())
            Assert.Equal("東京都", attorney.Cell("C19").GetString())
            Assert.Equal("建築 太郎", attorney.Cell("C23").GetString())
            Assert.Equal("二番株式会社", book.Worksheet("委任状(2)").Cell("C22").GetString())
        End Using
    End Sub

    ''' <summary>
    ''' 長期 第一面 (木造, timing 7): the 260401 template has no cells for the old wall-quantity criteria, which the sheet
    ''' still writes when 壁量計算等 is off; the drawing lists stack on one row counter through mountDocument/mountOtherDocument.
    ''' </summary>
    <Fact>
    Public Sub LongTermSheetStacksDrawingsAndSkipsCellsTheTemplateLacks()
        Dim root As New Root()
        Dim doc As Document = root.Documents.Add()
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After260401
        doc.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否, "True")
        ' With 構造 "0", the sheet printed is the 木造 one named below.
        doc.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.構造, "0")
        doc.LongTermEarthquake.SetValue(DocumentLongTermEarthquakeKeys.構造躯体_その他, "True")
        doc.LongTermDeterioration(DescriptionGroupKeys.グループ2)(DescriptionItemKeys.立面図) = "True"
        doc.LongTermDeterioration(DescriptionGroupKeys.グループ2)(DescriptionItemKeys.平面図) = "True"
        ' The padded text shows in E9 without its surrounding spaces, after the two checked
        ' drawings.
        doc.LongTermDeterioration(DescriptionGroupKeys.グループ2)(DescriptionItemKeys.その他2) = " 構造図 "
        Dim printer As String = NewFolder()
        Environment.SetEnvironmentVariable("PRINTER_DIR", printer)

        Call New PrintDocumentOfLongTerm(doc).Print()

        Using book As New XLWorkbook(Directory.GetFiles(printer).Single())
            Dim sheet As IXLWorksheet = book.Worksheet("第一面木造260401")
            ' The three entries fill E7 to E9 in order on one row counter, and E10 stays empty.
            Assert.Equal({"立面図", "平面図", "構造図", ""}, {"E7", "E8", "E9", "E10"}.Select(Function(c) sheet.Cell(c).GetString()))
            Assert.Equal("□", sheet.Cell("B58").GetString())
            ' These cells are not written, because the template has no cells for the old criteria.
            Assert.True(sheet.Cell("B59").IsEmpty() AndAlso sheet.Cell("C60").IsEmpty())
            Assert.Equal(1, sheet.PageSetup.PagesWide)
            ' The sheet is fitted to one page wide. PagesTall 0 sets no page count for the height.
            Assert.Equal(0, sheet.PageSetup.PagesTall)
        End Using
    End Sub

End Class
