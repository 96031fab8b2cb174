' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
'
' SheetData is a sheet's layout as the forms' designers load it from their .resx:
'   <data name="_sheet.Data" type="GrapeCity.Win.ElTabelleSheet.SheetData, ElTabelleSheet">
'     <value>...the layout text...</value>
'   </data>
' Its TypeConverter reads the layout from this plain text, one line each:
'   sheet; columns=30; rows=0; rowheight=18; headerheight=36; rowheaderwidth=40
'   column 0; header=タイプ名; width=80; lock; backcolor=Control
'   column 3-5; header=床面積\n(㎡); width=70; editor=number; align=right
'   column 10; header=共用階段; width=40; editor=check
'   column 12; header=売電分; editor=combo; items=1:含まない|2:含む
'   column 29; hidden
' Settings are "key=value" or a bare flag, separated by ";". Blank lines and lines starting with "#"
' are skipped, and each line is trimmed, so the text may be indented.
' - sheet: columns (count; a "column" line beyond it adds columns), rows (count), rowheight (pixels,
'   default the font's height + 6), headerheight (pixels of the column header, 0 hides it, default
'   fits the header texts), rowheaderwidth (pixels of the row numbers, 0 hides them, default 40).
' - column N or N-M (from 0): header (text, "\n" breaks the line; default the column letter),
'   width (pixels, default 64), hidden, lock, align (left, center or right), backcolor (a colour name
'   or #RRGGBB), editor (text, number, check or combo; default text), maxlength (characters, for text
'   and number), items (combo items separated by "|", each "value:text", or "text" with its index as
'   the value; a value that is a whole number is held as an Integer).
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>A sheet's layout: its columns with their settings, the row count and the sizes.</summary>
    <TypeConverter(GetType(SheetDataConverter))>
    Public Class SheetData
        Friend ReadOnly Columns As New List(Of Column)
        Friend Rows As Integer
        Friend RowHeight As Integer
        Friend HeaderHeight As Integer = -1
        Friend RowHeaderWidth As Integer = 40

        Friend Shared Function Parse(text As String) As SheetData
            Dim data As New SheetData()
            For Each line As String In text.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim())
                If line = "" OrElse line.StartsWith("#") Then Continue For
                Dim parts As String() = line.Split(";"c).Select(Function(p) p.Trim()).Where(Function(p) p <> "").ToArray()
                Dim head As String() = parts(0).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim settings = parts.Skip(1).Select(Function(p) p.Split({"="c}, 2)).ToDictionary(Function(kv) kv(0).Trim().ToLowerInvariant(), Function(kv) If(kv.Length > 1, kv(1).Trim(), ""))
                If head(0) = "sheet" AndAlso head.Length = 1 Then
                    For Each kv In settings
                        Dim number As Integer = Integer.Parse(kv.Value)
                        Select Case kv.Key
                            Case "columns" : data.ColumnsUpTo(number - 1)
                            Case "rows" : data.Rows = number
                            Case "rowheight" : data.RowHeight = number
                            Case "headerheight" : data.HeaderHeight = number
                            Case "rowheaderwidth" : data.RowHeaderWidth = number
                            Case Else : Throw New FormatException("SheetData: unknown sheet setting in '" & line & "'")
                        End Select
                    Next
                ElseIf head(0) = "column" AndAlso head.Length = 2 Then
                    Dim bounds As Integer() = head(1).Split("-"c).Select(AddressOf Integer.Parse).ToArray()
                    data.ColumnsUpTo(bounds.Last())
                    For index As Integer = bounds.First() To bounds.Last()
                        SheetData.ApplyColumn(data.Columns(index), settings, line)
                    Next
                Else
                    Throw New FormatException("SheetData: unknown line '" & line & "'")
                End If
            Next
            Return data
        End Function

        Private Sub ColumnsUpTo(index As Integer)
            Do While Me.Columns.Count <= index
                Me.Columns.Add(New Column(Nothing))
            Loop
        End Sub

        Private Shared Sub ApplyColumn(column As Column, settings As Dictionary(Of String, String), line As String)
            Dim editor As String = If(settings.ContainsKey("editor"), settings("editor").ToLowerInvariant(), "text")
            Select Case editor
                Case "text", "number"
                    column.Editor = New Editors.TextEditor() With {.Numeric = (editor = "number"),
                        .MaxLength = If(settings.ContainsKey("maxlength"), Integer.Parse(settings("maxlength")), 0)}
                Case "check"
                    column.Editor = New Editors.CheckBoxEditor()
                Case "combo"
                    Dim combo As New Editors.ComboEditor()
                    Dim items As String() = If(settings.ContainsKey("items"), settings("items").Split("|"c), New String() {})
                    For index As Integer = 0 To items.Length - 1
                        Dim pair As String() = items(index).Split({":"c}, 2)
                        Dim number As Integer
                        Dim value As Object = If(pair.Length = 1, CObj(index), If(Integer.TryParse(pair(0), number), CObj(number), pair(0)))
                        combo.Items.Add(New KeyValuePair(Of Object, String)(value, pair.Last()))
                    Next
                    column.Editor = combo
                Case Else
                    Throw New FormatException("SheetData: unknown editor in '" & line & "'")
            End Select
            For Each kv In settings
                Select Case kv.Key
                    Case "header" : column.Header = kv.Value.Replace("\n", vbLf)
                    Case "width" : column.Width = Integer.Parse(kv.Value)
                    Case "hidden" : column.Hidden = True
                    Case "lock" : column.Lock = True
                    Case "align" : column.Align = DirectCast([Enum].Parse(GetType(AlignHorizontal), kv.Value, True), AlignHorizontal)
                    Case "backcolor" : column.BackColor = ColorTranslator.FromHtml(kv.Value)
                    Case "editor", "maxlength", "items"
                    Case Else : Throw New FormatException("SheetData: unknown column setting in '" & line & "'")
                End Select
            Next
        End Sub
    End Class
End Namespace
