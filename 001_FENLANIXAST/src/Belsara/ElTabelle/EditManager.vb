Imports FENLANIX.AST
Imports GrapeCity.Win.ElTabelleSheet
Imports Belsara.Utilitys

Namespace Global.Belsara.ElTabelle

''' <summary>
''' アクティブなページのシートの編集（切り取り・コピー・貼り付け・行挿入・コピーした行を挿入・クリア・削除・
''' セルの編集・すべて選択）。クリップボードには選択したセルのテキスト（タブ区切り）と、その種類
''' （AppClipboardSheetDataTypes: 行全体・列全体・それ以外）・複写処理（AppClipboardWorkTypes）を載せます。
''' 行の挿入と削除はシートの行数を変えずに、下の行をずらします（最終行が空のときだけ挿入できます）。
''' </summary>
Public Class EditManager

    ''' <summary>
    ''' グリッドの行の高さ（ピクセル）
    ''' </summary>
    Public Shared ReadOnly BaseRowHeight As Integer = 18

    ''' <summary>
    ''' Name of the private clipboard format. Copy stores "type,workType" under it beside the plain
    ''' text; text from other programs lacks it.
    ''' </summary>
    Private Const ClipboardFormat As String = "Belsara.ElTabelle.EditManager"

    ''' <summary>
    ''' 最後に読んだ（または載せた）クリップボードの内容。読むと X のイベントが起きて画面のアイドル処理が
    ''' 繰り返されるので、有効・無効の判定では ClipboardCacheTime のあいだこれを使います。
    ''' </summary>
    Private Shared _clipboardLines As String()()
    ''' <summary>
    ''' Shared by every sheet. Copy and GetClipboardLines both refill these fields and reset
    ''' _clipboardReadTime, which starts the 300 ms window.
    ''' </summary>
    Private Shared _clipboardType As AppClipboardSheetDataTypes
    Private Shared _clipboardWorkType As AppClipboardWorkTypes
    Private Shared _clipboardReadTime As DateTime
    Private Shared ReadOnly ClipboardCacheTime As TimeSpan = TimeSpan.FromMilliseconds(300)

    ''' <summary>
    ''' アクティブなページでフォーカスのあるシート。シート以外（セルの編集中を含む）にフォーカスがあるとき、
    ''' シートが使えないとき、ページがないときは Nothing です。
    ''' </summary>
    Public Shared Function GetActiveSheet(ByVal root As Root) As Sheet
        ' Follows ActiveControl down through nested ContainerControls to the innermost focused
        ' control. If there is no page, control is Nothing, the loop is skipped and TryCast yields
        ' Nothing.
        Dim control As Control = root.ActiveWorkPage
        Do While TypeOf control Is ContainerControl
            control = DirectCast(control, ContainerControl).ActiveControl
        Loop
        Dim sheet As Sheet = TryCast(control, Sheet)
        ' Sheets with no rows or columns are refused, so callers can rely on MaxRows - 1 and
        ' MaxColumns - 1 being valid indexes.
        If sheet Is Nothing OrElse Not sheet.Enabled OrElse Not sheet.Visible OrElse sheet.MaxRows = 0 OrElse sheet.MaxColumns = 0 Then
            Return Nothing
        End If
        Return sheet
    End Function

    ''' <summary>
    ''' 選択を切り取ります（コピーしてからクリア）。
    ''' </summary>
    Public Shared Sub Cut(ByVal sheet As Sheet)
        ' Copies as Cut first, then Clear empties only editable visible cells, so locked cells are
        ' copied but kept. GetCopiedRows rejects Cut, so cut rows can be pasted but not inserted
        ' with InsertRowPaste.
        Copy(sheet, AppClipboardWorkTypes.Cut)
        Clear(sheet)
    End Sub

    ''' <summary>
    ''' 選択をコピーします。行全体・列全体は隠れた列も含めて、それ以外は見えている列だけ載せます。
    ''' </summary>
    Public Shared Sub Copy(ByVal sheet As Sheet, Optional ByVal workType As AppClipboardWorkTypes = AppClipboardWorkTypes.Copy)
        Dim range As Range = sheet.SelectedRange
        ' The data type decides whether hidden columns are included: Row and Col keep them, Text
        ' skips them.
        Dim type As AppClipboardSheetDataTypes = GetDataType(sheet, range)
        Dim lines As New List(Of String)
        For r As Integer = range.Row1 To range.Row2
            ' A separate local for the lambda avoids capturing the For variable, which VB warns
            ' about.
            Dim row As Integer = r
            lines.Add(String.Join(vbTab, GetColumns(sheet, range.Column1, range.Column2 - range.Column1 + 1, type).Select(Function(c) sheet(c, row).Text)))
        Next
        Dim data As New DataObject()
        ' Tab- and CRLF-separated plain text is what other programs read.
        data.SetData(DataFormats.UnicodeText, String.Join(vbCrLf, lines))
        data.SetData(ClipboardFormat, type.ToString() & "," & workType.ToString())
        ' True keeps the data on the clipboard after the program exits.
        Clipboard.SetDataObject(data, True)
        ' The cache is filled from what was just copied, so CanPaste within 300 ms needs no
        ' clipboard read.
        _clipboardLines = lines.Select(Function(line) line.Split(ControlChars.Tab)).ToArray()
        _clipboardType = type
        _clipboardWorkType = workType
        _clipboardReadTime = DateTime.UtcNow
    End Sub

    ''' <summary>
    ''' クリップボードのテキストを貼り付けます。行はその行の先頭から、列はその列の先頭から、それ以外は選択の左上から。
    ''' 編集できないセルと、セルが受け付けないテキストは飛ばします。貼り付けた範囲を選択します。
    ''' </summary>
    Public Shared Sub Paste(ByVal sheet As Sheet)
        Dim type As AppClipboardSheetDataTypes
        ' Uncached read, so a paste always uses the current clipboard even inside the cache
        ' window.
        Dim lines As String()() = GetClipboardLines(False, type, Nothing)
        If lines Is Nothing Then Return
        Dim start As Position = GetPasteStart(sheet, type)
        Dim lastColumn As Integer = start.Column
        ' Lines beyond the sheet bottom are dropped: with 5 lines, MaxRows 10 and start row 7,
        ' only rows 7 to 9 are written.
        For i As Integer = 0 To Math.Min(lines.Length, sheet.MaxRows - start.Row) - 1
            ' GetColumns stops at the right edge, so surplus cells in a line are ignored. Text
            ' pastes skip hidden columns.
            Dim columns As Integer() = GetColumns(sheet, start.Column, lines(i).Length, type)
            For j As Integer = 0 To columns.Length - 1
                sheet(columns(j), start.Row + i).TrySetText(lines(i)(j))
                lastColumn = Math.Max(lastColumn, columns(j))
            Next
        Next
        ' The bottom is clipped the same way as the loop: in the example, Min(7 + 5, 10) - 1 = 9.
        sheet.SelectedRange = New Range(start.Column, start.Row, lastColumn, Math.Min(start.Row + lines.Length, sheet.MaxRows) - 1)
    End Sub

    Public Shared Function CanPaste(ByVal sheet As Sheet) As Boolean
        Dim type As AppClipboardSheetDataTypes
        ' Cached read, so frequent checks for enabling commands do not touch the clipboard.
        If GetClipboardLines(True, type, Nothing) Is Nothing Then Return False
        Dim start As Position = GetPasteStart(sheet, type)
        ' This is a coarse check on the target row, column or start cell. Paste itself still
        ' handles each cell.
        Select Case type
            Case AppClipboardSheetDataTypes.Row
                Return Enumerable.Range(0, sheet.MaxColumns).Any(Function(c) IsEditable(sheet, c, start.Row))
            Case AppClipboardSheetDataTypes.Col
                Return Enumerable.Range(0, sheet.MaxRows).Any(Function(r) IsEditable(sheet, start.Column, r))
            Case Else
                Return IsEditable(sheet, start.Column, start.Row)
        End Select
    End Function

    ''' <summary>
    ''' 選択した行の数だけ、選択の上に空の行を挿入します。
    ''' </summary>
    Public Shared Sub InsertRow(ByVal sheet As Sheet)
        Dim range As Range = sheet.SelectedRange
        ' Inserts as many rows as are selected. Rows pushed off the bottom are lost, which
        ' CanInsertRow prevents by requiring them empty.
        ShiftRows(sheet, range.Row1, range.Row2 - range.Row1 + 1)
    End Sub

    Public Shared Function CanInsertRow(ByVal sheet As Sheet) As Boolean
        Dim range As Range = sheet.SelectedRange
        Return CanShiftRows(sheet, range.Row1, range.Row2 - range.Row1 + 1)
    End Function

    ''' <summary>
    ''' コピーした行を、選択の上に挿入します。
    ''' </summary>
    Public Shared Sub InsertRowPaste(ByVal sheet As Sheet)
        Dim range As Range = sheet.SelectedRange
        Dim lines As String()() = GetCopiedRows(False)
        If lines Is Nothing Then Return
        ' Rows are opened before pasting, so the paste fills the new blank rows instead of
        ' overwriting existing ones.
        ShiftRows(sheet, range.Row1, lines.Length)
        ' Row data starts at column 0 of the selected top row, so the first new row becomes the
        ' paste target. Paste rereads the clipboard and sets the final selection.
        sheet.SelectedRange = New Range(0, range.Row1, 0, range.Row1)
        Paste(sheet)
    End Sub

    Public Shared Function CanInsertRowPaste(ByVal sheet As Sheet) As Boolean
        ' Cached read, like CanPaste.
        Dim lines As String()() = GetCopiedRows(True)
        Return lines IsNot Nothing AndAlso CanShiftRows(sheet, sheet.SelectedRange.Row1, lines.Length)
    End Function

    ''' <summary>
    ''' 選択した見えているセルのうち、編集できるものを空にします。
    ''' </summary>
    Public Shared Sub Clear(ByVal sheet As Sheet)
        Dim range As Range = sheet.SelectedRange
        For r As Integer = range.Row1 To range.Row2
            ' Uses Text so hidden columns stay untouched even when whole rows are selected.
            For Each c As Integer In GetColumns(sheet, range.Column1, range.Column2 - range.Column1 + 1, AppClipboardSheetDataTypes.Text)
                If IsEditable(sheet, c, r) Then sheet(c, r).Value = Nothing
            Next
        Next
    End Sub

    Public Shared Function CanClear(ByVal sheet As Sheet) As Boolean
        Dim range As Range = sheet.SelectedRange
        Dim columns As Integer() = GetColumns(sheet, range.Column1, range.Column2 - range.Column1 + 1, AppClipboardSheetDataTypes.Text)
        Return Enumerable.Range(range.Row1, range.Row2 - range.Row1 + 1).Any(Function(r) columns.Any(Function(c) IsEditable(sheet, c, r)))
    End Function

    ''' <summary>
    ''' 選択した行を削除します（下の行を詰め、最後に空の行を足します）。
    ''' </summary>
    Public Shared Sub Delete(ByVal sheet As Sheet)
        Dim range As Range = sheet.SelectedRange
        ' A negative count shifts rows up: with rows 2–3 selected in 10 rows, row 2 gets row 4,
        ' and rows 8–9 are emptied.
        ShiftRows(sheet, range.Row1, -(range.Row2 - range.Row1 + 1))
    End Sub

    ''' <summary>
    ''' 行全体を選択していて、その行から下がすべて編集できるとき削除できます。
    ''' </summary>
    Public Shared Function CanDelete(ByVal sheet As Sheet) As Boolean
        Dim range As Range = sheet.SelectedRange
        ' With count 0 the empty-bottom test never applies, so only the editability of every cell
        ' from Row1 down matters.
        Return GetDataType(sheet, range) = AppClipboardSheetDataTypes.Row AndAlso CanShiftRows(sheet, range.Row1, 0)
    End Function

    ''' <summary>
    ''' アクティブなセルを編集します（F2 と同じ）。
    ''' </summary>
    Public Shared Sub EditCell(ByVal sheet As Sheet)
        sheet.StartEdit()
    End Sub

    Public Shared Function CanEditCell(ByVal sheet As Sheet) As Boolean
        ' The active cell also has to be in a visible column.
        Return IsEditable(sheet, sheet.ActivePosition.Column, sheet.ActivePosition.Row) AndAlso Not sheet.Columns(sheet.ActivePosition.Column).Hidden
    End Function

    Public Shared Sub SelectAll(ByVal sheet As Sheet)
        ' A full-sheet selection counts as Row in GetDataType, because Row is tested first.
        sheet.SelectedRange = New Range(0, 0, sheet.MaxColumns - 1, sheet.MaxRows - 1)
    End Sub

    Private Shared Function IsEditable(ByVal sheet As Sheet, ByVal column As Integer, ByVal row As Integer) As Boolean
        ' A cell is editable only if it is enabled and not locked.
        Return sheet(column, row).Enabled AndAlso Not sheet(column, row).Lock
    End Function

    ''' <summary>
    ''' 行全体（すべての列）なら Row、列全体（すべての行）なら Col、それ以外は Text
    ''' </summary>
    Private Shared Function GetDataType(ByVal sheet As Sheet, ByVal range As Range) As AppClipboardSheetDataTypes
        ' Row is checked before Col, so a selection covering the whole sheet is Row.
        If range.Column1 = 0 AndAlso range.Column2 = sheet.MaxColumns - 1 Then Return AppClipboardSheetDataTypes.Row
        If range.Row1 = 0 AndAlso range.Row2 = sheet.MaxRows - 1 Then Return AppClipboardSheetDataTypes.Col
        Return AppClipboardSheetDataTypes.Text
    End Function

    ''' <summary>
    ''' first から count 個の列。Text では隠れた列を飛ばします。シートの右端で切れます。
    ''' </summary>
    Private Shared Function GetColumns(ByVal sheet As Sheet, ByVal first As Integer, ByVal count As Integer, ByVal type As AppClipboardSheetDataTypes) As Integer()
        ' count counts the columns kept, moving right from first. For example, first 1, count 2,
        ' column 2 hidden, Text gives 1 and 3. Max keeps Range valid when first lies past the last
        ' column.
        Return Enumerable.Range(first, Math.Max(sheet.MaxColumns - first, 0)).Where(
            Function(c) type <> AppClipboardSheetDataTypes.Text OrElse Not sheet.Columns(c).Hidden).Take(count).ToArray()
    End Function

    Private Shared Function GetPasteStart(ByVal sheet As Sheet, ByVal type As AppClipboardSheetDataTypes) As Position
        Dim range As Range = sheet.SelectedRange
        ' Row starts at column 0, Col starts at row 0, and Text starts at the selection's top-left
        ' cell.
        Return New Position(If(type = AppClipboardSheetDataTypes.Row, 0, range.Column1), If(type = AppClipboardSheetDataTypes.Col, 0, range.Row1))
    End Function

    ''' <summary>
    ''' クリップボードのテキストを行とセルに分けたもの（なければ Nothing）。ほかのプログラムのテキストは Text・Copy です。
    ''' cached なら、読んでから ClipboardCacheTime のあいだは前回の内容を返します。
    ''' </summary>
    Private Shared Function GetClipboardLines(ByVal cached As Boolean, ByRef type As AppClipboardSheetDataTypes, ByRef workType As AppClipboardWorkTypes) As String()()
        ' The clipboard is reread when uncached reading is asked for or the last read is more than
        ' 300 ms old.
        If Not cached OrElse DateTime.UtcNow - _clipboardReadTime > ClipboardCacheTime Then
            ' Cleared first, so a clipboard without text yields Nothing. The type fields then keep
            ' old values, but callers stop on Nothing.
            _clipboardLines = Nothing
            If Clipboard.ContainsText() Then
                ' Without the private format the text is treated as Text and Copy. Enum.Parse
                ' reads back the names written by Copy.
                Dim kinds As String() = If(TryCast(Clipboard.GetData(ClipboardFormat), String), "Text,Copy").Split(","c)
                _clipboardType = DirectCast([Enum].Parse(GetType(AppClipboardSheetDataTypes), kinds(0)), AppClipboardSheetDataTypes)
                _clipboardWorkType = DirectCast([Enum].Parse(GetType(AppClipboardWorkTypes), kinds(1)), AppClipboardWorkTypes)
                ' Trailing line breaks are dropped: "a<TAB>b<CR><LF>c<TAB>d<CR><LF>" becomes two
                ' lines, [a, b] and [c, d], with no empty third row.
                Dim text As String = Clipboard.GetText().Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf)
                _clipboardLines = text.Split(ControlChars.Lf).Select(Function(line) line.Split(ControlChars.Tab)).ToArray()
            End If
            ' Updated even when there is no text, so an empty result is cached too.
            _clipboardReadTime = DateTime.UtcNow
        End If
        type = _clipboardType
        workType = _clipboardWorkType
        Return _clipboardLines
    End Function

    ''' <summary>
    ''' クリップボードにあるコピーした行（Row・Copy でなければ Nothing）
    ''' </summary>
    Private Shared Function GetCopiedRows(ByVal cached As Boolean) As String()()
        Dim type As AppClipboardSheetDataTypes
        Dim workType As AppClipboardWorkTypes
        Dim lines As String()() = GetClipboardLines(cached, type, workType)
        ' Only whole rows copied by Copy qualify; text from other programs parses as Text and is
        ' rejected.
        If lines Is Nothing OrElse type <> AppClipboardSheetDataTypes.Row OrElse workType <> AppClipboardWorkTypes.Copy Then Return Nothing
        Return lines
    End Function

    ''' <summary>
    ''' row から下を count 行ずらせるか：その行から下のセルがすべて編集でき、挿入では押し出される最後の行が空であること。
    ''' </summary>
    Private Shared Function CanShiftRows(ByVal sheet As Sheet, ByVal row As Integer, ByVal count As Integer) As Boolean
        ' A shift cannot be longer than the rows from row to the bottom: with MaxRows 10, row 8
        ' and count 3, 3 > 2 fails.
        If count > sheet.MaxRows - row Then Return False
        For r As Integer = row To sheet.MaxRows - 1
            For c As Integer = 0 To sheet.MaxColumns - 1
                ' ShiftRows rewrites every cell from row down, so all of them must be editable.
                If Not IsEditable(sheet, c, r) Then Return False
                ' On insert, the last count rows are pushed off, so each of their cells must be
                ' empty or hold Boolean False, as an unchecked checkbox does.
                If r >= sheet.MaxRows - count AndAlso Not String.IsNullOrEmpty(Convert.ToString(sheet(c, r).Value)) AndAlso Not False.Equals(sheet(c, r).Value) Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' row から下の値を count 行下へ（負なら上へ）ずらし、空いた行を空にします。ずらした行を選択します。
    ''' </summary>
    Private Shared Sub ShiftRows(ByVal sheet As Sheet, ByVal row As Integer, ByVal count As Integer)
        Dim rows As Integer = sheet.MaxRows
        ' All values are snapshotted first, because writing in place would overwrite a source row
        ' before it is read when shifting down. Only Value moves; other cell properties stay with
        ' their row.
        Dim values As Object()() = Enumerable.Range(0, rows).Select(Function(r) Enumerable.Range(0, sheet.MaxColumns).Select(Function(c) sheet(c, r).Value).ToArray()).ToArray()
        For r As Integer = row To rows - 1
            ' Insert example: row 2, count 2, 10 rows. Rows 2–3 read rows 0–1, which lie above
            ' row, so they become empty; row 4 gets row 2, and so on, until row 9 gets row 7.
            Dim source As Integer = r - count
            For c As Integer = 0 To sheet.MaxColumns - 1
                sheet(c, r).Value = If(source >= row AndAlso source < rows, values(source)(c), Nothing)
            Next
        Next
        ' Selects abs(count) rows starting at row, clipped at the sheet bottom.
        sheet.SelectedRange = New Range(0, row, sheet.MaxColumns - 1, Math.Min(row + Math.Abs(count), rows) - 1)
    End Sub

End Class

End Namespace
