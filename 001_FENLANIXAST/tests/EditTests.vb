Imports System.ComponentModel
Imports System.Windows.Forms
Imports Belsara.ElTabelle
Imports FENLANIX.AST
Imports GrapeCity.Win.ElTabelleSheet

''' <summary>
''' Exercises EditManager on bare sheets and, for command states and help, through a shown
''' MainWindow.
''' </summary>
Public Class EditTests

    ''' <summary>A sheet from a layout text (SheetData.vb), rows filled from "a|b|c" strings.</summary>
    Private Shared Function NewSheet(layout As String, ParamArray rows As String()) As Sheet
        ' The layout text goes through SheetData's type converter; the pieces of row r fill
        ' columns 0, 1, ... of row r, and rows not given stay empty.
        Dim sheet As New Sheet()
        sheet.Data = DirectCast(TypeDescriptor.GetConverter(GetType(SheetData)).ConvertFrom(layout), SheetData)
        For r As Integer = 0 To rows.Length - 1
            Dim texts As String() = rows(r).Split("|"c)
            For c As Integer = 0 To texts.Length - 1
                sheet(c, r).Text = texts(c)
            Next
        Next
        Return sheet
    End Function

    Private Shared Function RowText(sheet As Sheet, row As Integer) As String
        ' Empty cells give empty pieces, so an empty three-column row reads "||".
        Return String.Join("|", Enumerable.Range(0, sheet.MaxColumns).Select(Function(c) sheet(c, row).Text))
    End Function

    <Fact>
    Public Sub CopyPasteInsertClearAndDeleteChangeTheGrid()
        Dim sheet As Sheet = NewSheet("sheet; columns=3; rows=5", "a|b|c", "d|e|f")
        ' Range arguments are column, row, column, row: this selects all of row 0, which makes it
        ' deletable, while the single cell selected next is not.
        sheet.SelectedRange = New Range(0, 0, 2, 0)
        Assert.True(EditManager.CanDelete(sheet))
        EditManager.Copy(sheet)
        sheet.SelectedRange = New Range(1, 3, 1, 3)
        Assert.False(EditManager.CanDelete(sheet))
        ' A copied full row pastes into the full target row, starting at column 0 although column
        ' 1 is selected.
        EditManager.Paste(sheet)
        Assert.Equal("a|b|c", RowText(sheet, 3))

        sheet.SelectedRange = New Range(1, 1, 1, 1)
        ' Inserting at row 1 shifts rows 1 to 3 down one and drops the empty last row.
        EditManager.InsertRow(sheet)
        Assert.Equal({"a|b|c", "||", "d|e|f", "||", "a|b|c"}, Enumerable.Range(0, 5).Select(Function(r) RowText(sheet, r)))
        ' Row 4 now holds a|b|c, which a further insert would push off, so inserting is refused.
        Assert.False(EditManager.CanInsertRow(sheet))

        sheet.SelectedRange = New Range(1, 2, 2, 2)
        ' Cutting columns 1 and 2 of row 2 empties them at once; pasting at (0, 0) then writes e
        ' and f into columns 0 and 1 and leaves c.
        EditManager.Cut(sheet)
        Assert.Equal("d||", RowText(sheet, 2))
        sheet.SelectedRange = New Range(0, 0, 0, 0)
        EditManager.Paste(sheet)
        Assert.Equal("e|f|c", RowText(sheet, 0))

        sheet.SelectedRange = New Range(0, 0, 2, 1)
        ' Deleting the two full rows 0 and 1 moves rows 2 to 4 up and fills the bottom with empty
        ' rows.
        EditManager.Delete(sheet)
        Assert.Equal({"d||", "||", "a|b|c", "||", "||"}, Enumerable.Range(0, 5).Select(Function(r) RowText(sheet, r)))
    End Sub

    <Fact>
    Public Sub RowsMoveOnlyWhenEveryCellBelowMayChangeAndNothingIsPushedOff()
        Dim sheet As Sheet = NewSheet("sheet; columns=2; rows=3", "a|b", "", "c|")
        sheet.SelectedRange = New Range(0, 0, 1, 0)
        ' Row 2 holds c, which an insert would push off.
        Assert.False(EditManager.CanInsertRow(sheet))
        sheet(0, 2).Text = ""
        Assert.True(EditManager.CanInsertRow(sheet))
        ' With column 1 locked, rows can no longer move under it, so insert and delete are
        ' refused, while clearing in place stays allowed.
        sheet.Columns(1).Lock = True
        Assert.False(EditManager.CanInsertRow(sheet))
        Assert.False(EditManager.CanDelete(sheet))
        Assert.True(EditManager.CanClear(sheet))
    End Sub

    <Fact>
    Public Sub PasteSkipsLockedCellsAndTextTheEditorRefuses()
        ' Column 1 takes numbers only and column 2 is locked.
        Dim sheet As Sheet = NewSheet("sheet; columns=3; rows=2" & vbLf & "column 1; editor=number" & vbLf & "column 2; lock", "", "x|1|y")
        Clipboard.SetText("p" & vbTab & "abc" & vbTab & "q" & vbCrLf)
        sheet.SelectedRange = New Range(0, 1, 0, 1)
        ' Pasting p, abc, q into row 1: p lands, the number column refuses abc and keeps 1, and
        ' the locked column keeps y.
        EditManager.Paste(sheet)
        Assert.Equal("p|1|y", RowText(sheet, 1))
        Assert.True(EditManager.CanPaste(sheet))
        sheet.SelectedRange = New Range(2, 1, 2, 1)
        ' With the locked cell selected, neither pasting nor editing is allowed.
        Assert.False(EditManager.CanPaste(sheet))
        Assert.False(EditManager.CanEditCell(sheet))
    End Sub

    <Fact>
    Public Sub OnlyCopiedRowsCanBeInsertedAsRows()
        Dim sheet As Sheet = NewSheet("sheet; columns=2; rows=4", "a|b", "c|d")
        sheet.SelectedRange = New Range(0, 0, 1, 0)
        ' A cut row cannot be inserted as a row; only a copied one can.
        EditManager.Cut(sheet)
        Assert.False(EditManager.CanInsertRowPaste(sheet))
        sheet.SelectedRange = New Range(0, 1, 1, 1)
        EditManager.Copy(sheet)
        sheet.SelectedRange = New Range(1, 0, 1, 0)
        Assert.True(EditManager.CanInsertRowPaste(sheet))
        ' The copied row c|d goes in at row 0, pushing the cut-emptied row and c|d down and the
        ' empty last row off.
        EditManager.InsertRowPaste(sheet)
        Assert.Equal({"c|d", "|", "c|d", "|"}, Enumerable.Range(0, 4).Select(Function(r) RowText(sheet, r)))
    End Sub

    <Fact>
    Public Sub EditCommandsActOnlyWhileTheActivePagesSheetHasTheFocus()
        ' Points Mono's application-data folder at a new empty directory, so anything stored there
        ' starts empty for this test.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        Dim root As New Root()
        Dim window As New MainWindow(root, "")
        root.MainWindow = window
        window.Show()
        ' Lets the shown window handle its pending messages before command states are read.
        Application.DoEvents()
        ' No sheet has the focus yet, so Copy is off.
        Assert.False(root.Commands.Copy.Enabled)
        root.ActiveDocument.WorkPages.Show(WorkPageKeys.申請書_液状化)
        Dim sheet As Sheet = NewSheet("sheet; columns=2; rows=2", "a|b")
        Dim box As New TextBox()
        root.ActiveWorkPage.Controls.AddRange({sheet, box})
        ' Giving the sheet the focus on the active page turns the edit commands on; focusing the
        ' text box turns them off again.
        root.ActiveWorkPage.ActiveControl = sheet
        Assert.True(root.Commands.Copy.Enabled)
        Assert.True(root.Commands.Clear.Enabled)
        ' Clear acts on the sheet's selection, here only the first cell.
        root.Commands.Clear.Click()
        Assert.Equal("|b", RowText(sheet, 0))
        root.ActiveWorkPage.ActiveControl = box
        Assert.False(root.Commands.Copy.Enabled)
        Assert.False(root.Commands.Paste.Enabled)
        window.Dispose()
    End Sub

    <Fact>
    Public Sub HelpListsTheTopicsRecordedForTheWindowFocusedControlFirst()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        Dim root As New Root()
        Dim window As New MainWindow(root, "")
        root.MainWindow = window
        window.Show()
        Dim box As New TextBox()
        window.Controls.Add(box)
        ' Records a topic for the text box, which then gets the window's focus.
        root.SetHelpTopic(box, HelpTopicIDs.変更の概要)
        window.ActiveControl = box
        Application.DoEvents()
        Dim shown As String() = Nothing
        ' The timer ticks on the UI thread every 200 ms; once the help form is open, it copies the
        ' list and closes the form, so shown holds the topics after Help.Click returns.
        Dim reader As New Timer() With {.Interval = 200}
        AddHandler reader.Tick, Sub()
                                    Dim help As Form = Application.OpenForms.OfType(Of HelpIndexForm)().FirstOrDefault()
                                    If help Is Nothing Then Return
                                    shown = help.Controls.OfType(Of ListBox)().Single().Items.Cast(Of Object)().Select(Function(item) item.ToString()).ToArray()
                                    help.Close()
                                End Sub
        reader.Start()
        root.Commands.Help.Click()
        reader.Dispose()
        ' No topic appears twice.
        Assert.Equal(shown.Distinct().Count(), shown.Length)
        Assert.Contains(HelpTopicIDs.起動画面_メインメニュー.ToString(), shown)
        Assert.Contains(HelpTopicIDs.申請書の作成.ToString(), shown)
        ' The focused control's topic comes first, ahead of the general topics that are also
        ' listed.
        Assert.Equal(HelpTopicIDs.変更の概要.ToString(), shown(0))
        window.Dispose()
    End Sub

End Class
