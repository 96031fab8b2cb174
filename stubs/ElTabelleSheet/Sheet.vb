' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>
    ''' A grid of cells with column and row headers. The user selects a cell or a block with the mouse
    ''' (drag, Shift+click, a header for a whole column or row) or the keyboard (arrows, Shift+arrows,
    ''' Tab when ProcessTabKey, Enter, Home/End, PageUp/PageDown), edits a text cell in place (typing,
    ''' F2 or a double click; Enter or Tab takes the text, Esc drops it), toggles a check box (click,
    ''' Space), picks a combo item (click on the active cell or its button, F4) and empties cells
    ''' (Delete). Each change of a value, the user's or from code (the pages guard their own writes
    ''' against it), raises ValueChanging (cancellable, Value replaceable), then ValueChanged; the user's
    ''' check box changes add CellNotify(ValueChanged), combo items CellNotify(ClickComboBox). The Cell...
    ''' properties act on the cells named by the last CellRange or CellPosition.
    ''' </summary>
    Public Class Sheet
        Inherits Control
        Implements ISupportInitialize

        Public Event ValueChanging(sender As Object, e As ValueChangingEventArgs)
        Public Event ValueChanged(sender As Object, e As ValueChangedEventArgs)
        Public Event CellNotify(sender As Object, e As CellNotifyEventArgs)

        Private Const ComboButtonWidth As Integer = 16
        Private ReadOnly _columns As New ColumnCollection()
        Private ReadOnly _rows As RowCollection
        Private ReadOnly _hScroll As New HScrollBar() With {.Visible = False}
        Private ReadOnly _vScroll As New VScrollBar() With {.Visible = False}
        Private _data As SheetData
        Private _headerHeight As Integer = -1
        Private _rowHeaderWidth As Integer = 40
        Private _target As Range
        Private _active As Position
        Private _selectionEnd As Position
        Private _dragging As DragMode
        Private _redraw As Boolean = True
        Private _updating As Boolean
        Private _initializing As Boolean
        Private _editControl As Control
        Private _editPosition As Position
        Private _committing As Boolean
        Friend DefaultRowHeight As Integer

        Private Enum DragMode
            None
            Cells
            Columns
            Rows
        End Enum

        Public Sub New()
            _rows = New RowCollection(Me)
            Me.SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                        ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Me.DefaultRowHeight = Me.Font.Height + 6
            Me.BackColor = SystemColors.AppWorkspace
            Me.Controls.Add(_hScroll)
            Me.Controls.Add(_vScroll)
            AddHandler _hScroll.ValueChanged, Sub(sender, e) Me.Scrolled()
            AddHandler _vScroll.ValueChanged, Sub(sender, e) Me.Scrolled()
        End Sub

#Region " Layout and cells from code "

        ''' <summary>The layout from the form's .resx: setting it rebuilds the columns and rows.</summary>
        Public Property Data As SheetData
            Get
                Return _data
            End Get
            Set(value As SheetData)
                Me.EndEdit(False)
                _data = value
                _columns.List.Clear()
                _rows.List.Clear()
                If value IsNot Nothing Then
                    If value.RowHeight > 0 Then Me.DefaultRowHeight = value.RowHeight
                    _headerHeight = value.HeaderHeight
                    _rowHeaderWidth = value.RowHeaderWidth
                    _columns.List.AddRange(value.Columns.Select(Function(column) column.CopyFor(Me)))
                End If
                Me.MaxRows = If(value Is Nothing, 0, value.Rows)
            End Set
        End Property

        Public Property AutoSizeMode As AutoSizeMode
            Get
                Return Me.GetAutoSizeMode()
            End Get
            Set(value As AutoSizeMode)
                Me.SetAutoSizeMode(value)
            End Set
        End Property

        Default Public ReadOnly Property Item(column As Integer, row As Integer) As Cell
            Get
                Return _rows.List(row).Cells(column)
            End Get
        End Property

        Public ReadOnly Property Columns As ColumnCollection
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        ''' <summary>The row count: new rows get the columns' settings, removed rows go from the bottom.</summary>
        Public Property MaxRows As Integer
            Get
                Return _rows.Count
            End Get
            Set(value As Integer)
                Me.EndEdit(False)
                Do While _rows.List.Count < value
                    _rows.List.Add(New Row(Me))
                Loop
                If _rows.List.Count > value Then _rows.List.RemoveRange(value, _rows.List.Count - value)
                Me.ClampPositions()
                Me.LayoutChanged()
            End Set
        End Property

        Public Property MaxColumns As Integer
            Get
                Return _columns.List.Count
            End Get
            Set(value As Integer)
                Me.EndEdit(False)
                Do While _columns.List.Count < value
                    Dim column As New Column(Me)
                    _columns.List.Add(column)
                    For Each row As Row In _rows.List
                        row.Cells.Add(New Cell(Me, column, row))
                    Next
                Loop
                If _columns.List.Count > value Then
                    _columns.List.RemoveRange(value, _columns.List.Count - value)
                    For Each row As Row In _rows.List
                        row.Cells.RemoveRange(value, row.Cells.Count - value)
                    Next
                End If
                Me.ClampPositions()
                Me.LayoutChanged()
            End Set
        End Property

        ''' <summary>Stops drawing until EndUpdate; False when an update was already running (then EndUpdate(False) leaves it running).</summary>
        Public Function BeginUpdate() As Boolean
            If _updating Then Return False
            _updating = True
            Return True
        End Function

        Public Sub EndUpdate(beginUpdated As Boolean)
            If Not beginUpdated Then Return
            _updating = False
            Me.LayoutChanged()
        End Sub

        ''' <summary>False stops drawing the changes made from code until it is True again.</summary>
        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(value As Boolean)
                _redraw = value
                Me.LayoutChanged()
            End Set
        End Property

        Public Property ProcessTabKey As Boolean

        Public Property CellRange As Range
            Get
                Return _target
            End Get
            Set(value As Range)
                _target = value
            End Set
        End Property

        Public Property CellPosition As Position
            Get
                Return New Position(_target.Column1, _target.Row1)
            End Get
            Set(value As Position)
                _target = New Range(value.Column, value.Row, value.Column, value.Row)
            End Set
        End Property

        Public Property CellText As String
            Get
                Return Me(_target.Column1, _target.Row1).Text
            End Get
            Set(value As String)
                For Each cell As Cell In Me.CellsIn(_target)
                    cell.Text = value
                Next
            End Set
        End Property

        Public Property CellValue As Object
            Get
                Return Me(_target.Column1, _target.Row1).Value
            End Get
            Set(value As Object)
                For Each cell As Cell In Me.CellsIn(_target)
                    cell.Value = value
                Next
            End Set
        End Property

        Public Property CellBackColor As Color
            Get
                Return Me(_target.Column1, _target.Row1).BackColor
            End Get
            Set(value As Color)
                Me.SetCellInfo(_target, CellInfo.BackColor, value)
            End Set
        End Property

        Public Property CellEnabled As Boolean
            Get
                Return Me(_target.Column1, _target.Row1).Enabled
            End Get
            Set(value As Boolean)
                Me.SetCellInfo(_target, CellInfo.Enabled, value)
            End Set
        End Property

        Public Property CellLock As Boolean
            Get
                Return Me(_target.Column1, _target.Row1).Lock
            End Get
            Set(value As Boolean)
                Me.SetCellInfo(_target, CellInfo.Lock, value)
            End Set
        End Property

        Public Property CellEditor As Editors.Editor
            Get
                Return Me(_target.Column1, _target.Row1).Editor
            End Get
            Set(value As Editors.Editor)
                For Each cell As Cell In Me.CellsIn(_target)
                    cell.Editor = value
                Next
            End Set
        End Property

        Public Sub SetCellInfo(column As Integer, row As Integer, info As CellInfo, value As Object)
            Me.SetCellInfo(New Range(column, row, column, row), info, value)
        End Sub

        Public Sub SetCellInfo(range As Range, info As CellInfo, value As Object)
            For Each cell As Cell In Me.CellsIn(range)
                Select Case info
                    Case CellInfo.Enabled : cell.Enabled = CBool(value)
                    Case CellInfo.Lock : cell.Lock = CBool(value)
                    Case CellInfo.BackColor : cell.BackColor = DirectCast(value, Color)
                    Case CellInfo.ForeColor : cell.ForeColor = DirectCast(value, Color)
                End Select
            Next
        End Sub

        Public Sub SetBorder(range As Range, border As BorderLine, borders As Borders)
            For Each cell As Cell In Me.CellsIn(range)
                cell.SetBorder(border, borders)
            Next
        End Sub

        ''' <summary>Empties the cells of the range and gives them back their columns' settings.</summary>
        Public Sub Clear(range As Range, mode As DataTransferMode)
            Me.EndEdit(False)
            For Each cell As Cell In Me.CellsIn(range)
                cell.Reset()
            Next
        End Sub

        ''' <summary>Orders the rows (with their Tags) by the texts of the key columns; rows with equal keys keep their order.</summary>
        Public Sub Sort(sortItems As SortItem())
            Me.EndEdit(False)
            Dim sorted As IOrderedEnumerable(Of Row) = Nothing
            For Each item As SortItem In sortItems
                Dim index As Integer = item.Index
                Dim comparer As StringComparer = If(item.IgnoreCase, StringComparer.OrdinalIgnoreCase, StringComparer.Ordinal)
                Dim key As Func(Of Row, String) = Function(row) row.Cells(index).Text
                If sorted Is Nothing Then
                    sorted = If(item.Order = SortOrder.Ascending, _rows.List.OrderBy(key, comparer), _rows.List.OrderByDescending(key, comparer))
                Else
                    sorted = If(item.Order = SortOrder.Ascending, sorted.ThenBy(key, comparer), sorted.ThenByDescending(key, comparer))
                End If
            Next
            If sorted Is Nothing Then Return
            Dim rows As List(Of Row) = sorted.ToList()
            _rows.List.Clear()
            _rows.List.AddRange(rows)
            Me.LayoutChanged()
        End Sub

        ''' <summary>The cell the user works on; setting it also makes it the whole selection.</summary>
        Public Property ActivePosition As Position
            Get
                Return _active
            End Get
            Set(value As Position)
                Me.MoveTo(value.Column, value.Row, False)
            End Set
        End Property

        ''' <summary>The selected block, from its top-left to its bottom-right cell; setting it makes its first cell active.</summary>
        Public Property SelectedRange As Range
            Get
                Dim bounds As Rectangle = Me.SelectionBounds()
                Return New Range(bounds.Left, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
            End Get
            Set(value As Range)
                Me.MoveTo(value.Column1, value.Row1, False)
                If _active.Column <> value.Column1 OrElse _active.Row <> value.Row1 Then Return
                _selectionEnd = New Position(Math.Min(value.Column2, _columns.List.Count - 1), Math.Min(value.Row2, _rows.Count - 1))
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>Opens the in-place editor on the active cell as F2 does; False where the cell can't be edited in place.</summary>
        Public Function StartEdit() As Boolean
            Return Me.BeginEdit(Nothing)
        End Function

        Public ReadOnly Property ActiveCell As Cell
            Get
                If _active.Row >= _rows.Count OrElse _active.Column >= _columns.List.Count Then Return Nothing
                Return Me(_active.Column, _active.Row)
            End Get
        End Property

        ''' <summary>Does what the key would do; NextCell moves to the next visible cell to the right, then on the next row.</summary>
        Public Sub KeyAction(action As KeyAction)
            ' The action argument is ignored in this stub, which always moves as NextCell does,
            ' unlike ElTabelleSheet, which carries out whichever action it is given.
            Me.MoveNext(1)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Me.LayoutChanged()
        End Sub

        ''' <summary>The cells of a range that exist; a RangeStyle.Rows range takes its rows whole.</summary>
        Private Iterator Function CellsIn(range As Range) As IEnumerable(Of Cell)
            Dim column1 As Integer = If(range.Style = RangeStyle.Rows, 0, Math.Max(range.Column1, 0))
            Dim column2 As Integer = If(range.Style = RangeStyle.Rows, _columns.List.Count - 1, Math.Min(range.Column2, _columns.List.Count - 1))
            For row As Integer = Math.Max(range.Row1, 0) To Math.Min(range.Row2, _rows.Count - 1)
                For column As Integer = column1 To column2
                    Yield Me(column, row)
                Next
            Next
        End Function

        Friend Sub CellChanged()
            If _redraw AndAlso Not _updating AndAlso Not _initializing Then Me.Invalidate()
        End Sub

        Friend Sub LayoutChanged()
            If Not _redraw OrElse _updating OrElse _initializing Then Return
            Me.UpdateScrollBars()
            Me.Invalidate()
        End Sub

#End Region

#Region " Geometry "

        Private ReadOnly Property HeaderHeight As Integer
            Get
                If _headerHeight >= 0 Then Return _headerHeight
                Dim lines As Integer = _columns.List.Select(Function(column) If(column.Header, "").Split(ControlChars.Lf).Length).DefaultIfEmpty(1).Max()
                Return lines * (Me.Font.Height + 2) + 4
            End Get
        End Property

        Private Function ColumnWidth(column As Integer) As Integer
            Return If(_columns.List(column).Hidden, 0, _columns.List(column).Width)
        End Function

        ''' <summary>The part of the control that shows cells (without headers and scroll bars).</summary>
        Private Function CellArea() As Rectangle
            Dim right As Integer = Me.ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            Dim bottom As Integer = Me.ClientSize.Height - If(_hScroll.Visible, _hScroll.Height, 0)
            Return Rectangle.FromLTRB(_rowHeaderWidth, Me.HeaderHeight, Math.Max(right, _rowHeaderWidth), Math.Max(bottom, Me.HeaderHeight))
        End Function

        ''' <summary>Where a cell is drawn, scrolled, in client coordinates.</summary>
        Private Function CellBounds(column As Integer, row As Integer) As Rectangle
            Dim area As Rectangle = Me.CellArea()
            Dim x As Integer = area.Left - _hScroll.Value
            For c As Integer = 0 To column - 1
                x += Me.ColumnWidth(c)
            Next
            Dim y As Integer = area.Top - _vScroll.Value
            For r As Integer = 0 To row - 1
                y += _rows.List(r).Height
            Next
            Return New Rectangle(x, y, Me.ColumnWidth(column), _rows.List(row).Height)
        End Function

        ''' <summary>The column and row under a point (-1 before the first, the count after the last).</summary>
        Private Function HitTest(point As Point) As Position
            Dim area As Rectangle = Me.CellArea()
            Dim column As Integer = If(point.X < area.Left, -1, _columns.List.Count)
            Dim x As Integer = area.Left - _hScroll.Value
            For c As Integer = 0 To _columns.List.Count - 1
                If point.X >= area.Left AndAlso point.X < x + Me.ColumnWidth(c) AndAlso Me.ColumnWidth(c) > 0 Then
                    column = c
                    Exit For
                End If
                x += Me.ColumnWidth(c)
            Next
            Dim row As Integer = If(point.Y < area.Top, -1, _rows.Count)
            Dim y As Integer = area.Top - _vScroll.Value
            For r As Integer = 0 To _rows.Count - 1
                If point.Y >= area.Top AndAlso point.Y < y + _rows.List(r).Height Then
                    row = r
                    Exit For
                End If
                y += _rows.List(r).Height
            Next
            Return New Position(column, row)
        End Function

        Private Sub UpdateScrollBars()
            Dim totalWidth As Integer = Enumerable.Range(0, _columns.List.Count).Sum(Function(c) Me.ColumnWidth(c))
            Dim totalHeight As Integer = _rows.List.Sum(Function(row) row.Height)
            Dim width As Integer = Me.ClientSize.Width - _rowHeaderWidth
            Dim height As Integer = Me.ClientSize.Height - Me.HeaderHeight
            Dim needH As Boolean = totalWidth > width
            Dim needV As Boolean = totalHeight > height - If(needH, _hScroll.Height, 0)
            needH = totalWidth > width - If(needV, _vScroll.Width, 0)
            width -= If(needV, _vScroll.Width, 0)
            height -= If(needH, _hScroll.Height, 0)
            Me.SetScrollBar(_hScroll, needH, totalWidth, width, 20)
            Me.SetScrollBar(_vScroll, needV, totalHeight, height, Me.DefaultRowHeight)
            _hScroll.SetBounds(0, Me.ClientSize.Height - _hScroll.Height, Me.ClientSize.Width - If(needV, _vScroll.Width, 0), _hScroll.Height)
            _vScroll.SetBounds(Me.ClientSize.Width - _vScroll.Width, 0, _vScroll.Width, Me.ClientSize.Height - If(needH, _hScroll.Height, 0))
        End Sub

        Private Sub SetScrollBar(bar As ScrollBar, needed As Boolean, total As Integer, visible As Integer, smallChange As Integer)
            bar.Visible = needed
            If Not needed Then
                bar.Value = 0
                Return
            End If
            bar.Maximum = Math.Max(total - 1, 0)
            bar.LargeChange = Math.Max(visible, 1)
            bar.SmallChange = smallChange
            bar.Value = Math.Min(bar.Value, Math.Max(total - visible, 0))
        End Sub

        Private Sub Scrolled()
            If _editControl IsNot Nothing Then _editControl.Bounds = Me.EditBounds(_editPosition)
            Me.Invalidate()
        End Sub

        ''' <summary>Scrolls so that the cell is in view.</summary>
        Private Sub EnsureVisible(column As Integer, row As Integer)
            Dim area As Rectangle = Me.CellArea()
            Dim bounds As Rectangle = Me.CellBounds(column, row)
            If _hScroll.Visible Then
                If bounds.Right > area.Right Then _hScroll.Value = Math.Min(_hScroll.Value + bounds.Right - area.Right, _hScroll.Maximum - _hScroll.LargeChange + 1)
                If bounds.Left < area.Left Then _hScroll.Value = Math.Max(_hScroll.Value - (area.Left - bounds.Left), 0)
            End If
            If _vScroll.Visible Then
                If bounds.Bottom > area.Bottom Then _vScroll.Value = Math.Min(_vScroll.Value + bounds.Bottom - area.Bottom, _vScroll.Maximum - _vScroll.LargeChange + 1)
                If bounds.Top < area.Top Then _vScroll.Value = Math.Max(_vScroll.Value - (area.Top - bounds.Top), 0)
            End If
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Me.LayoutChanged()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Me.LayoutChanged()
        End Sub

#End Region

#Region " Painting "

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = Me.CellArea()
            Dim selection As Rectangle = Me.SelectionBounds()
            g.Clear(Me.BackColor)
            g.SetClip(area)
            Dim y As Integer = area.Top - _vScroll.Value
            For r As Integer = 0 To _rows.Count - 1
                Dim height As Integer = _rows.List(r).Height
                If y + height > area.Top Then
                    If y >= area.Bottom Then Exit For
                    Dim x As Integer = area.Left - _hScroll.Value
                    For c As Integer = 0 To _columns.List.Count - 1
                        Dim width As Integer = Me.ColumnWidth(c)
                        If width > 0 AndAlso x + width > area.Left AndAlso x < area.Right Then
                            Me.PaintCell(g, Me(c, r), New Rectangle(x, y, width, height), selection.Contains(c, r), c = _active.Column AndAlso r = _active.Row)
                        End If
                        x += width
                    Next
                End If
                y += height
            Next
            Me.PaintHeaders(g, area, selection)
        End Sub

        Private Sub PaintCell(g As Graphics, cell As Cell, bounds As Rectangle, selected As Boolean, active As Boolean)
            Dim back As Color = If(cell.Enabled, cell.BackColor, SystemColors.Control)
            Dim fore As Color = If(cell.Enabled, cell.ForeColor, SystemColors.GrayText)
            Using brush As New SolidBrush(back)
                g.FillRectangle(brush, bounds)
            End Using
            If selected AndAlso Not active AndAlso Me.Enabled Then
                Using brush As New SolidBrush(Color.FromArgb(70, SystemColors.Highlight))
                    g.FillRectangle(brush, bounds)
                End Using
            End If
            Dim content As Rectangle = Rectangle.Inflate(bounds, -2, 0)
            If TypeOf cell.Editor Is Editors.CheckBoxEditor Then
                Dim box As New Rectangle(bounds.Left + (bounds.Width - 13) \ 2, bounds.Top + (bounds.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(Editors.CheckBoxEditor.IsChecked(cell.Value), ButtonState.Checked, ButtonState.Normal) Or
                                                  If(cell.Enabled, ButtonState.Normal, ButtonState.Inactive))
            Else
                If TypeOf cell.Editor Is Editors.ComboEditor AndAlso active AndAlso cell.Editable AndAlso Me.Enabled Then
                    Dim button As New Rectangle(bounds.Right - ComboButtonWidth, bounds.Top + 1, ComboButtonWidth - 1, bounds.Height - 2)
                    ControlPaint.DrawComboButton(g, button, ButtonState.Normal)
                    content.Width -= ComboButtonWidth
                End If
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or
                    If(cell.AlignHorizontal = AlignHorizontal.Right, TextFormatFlags.Right, If(cell.AlignHorizontal = AlignHorizontal.Center, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left))
                TextRenderer.DrawText(g, cell.Text, Me.Font, content, fore, flags)
            End If
            g.DrawLine(SystemPens.ControlLight, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
            g.DrawLine(SystemPens.ControlLight, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
            If cell.Border IsNot Nothing AndAlso cell.Border.LineStyle <> BorderLineStyle.None Then
                Using pen As New Pen(cell.Border.Color) With {.DashStyle = Drawing2D.DashStyle.Dot}
                    g.DrawRectangle(pen, bounds.Left, bounds.Top, bounds.Width - 1, bounds.Height - 1)
                End Using
            End If
            If active AndAlso Me.Enabled Then
                Using pen As New Pen(If(Me.Focused OrElse _editControl IsNot Nothing, SystemColors.Highlight, SystemColors.ControlDark), 2)
                    g.DrawRectangle(pen, bounds.Left + 1, bounds.Top + 1, bounds.Width - 2, bounds.Height - 2)
                End Using
            End If
        End Sub

        Private Sub PaintHeaders(g As Graphics, area As Rectangle, selection As Rectangle)
            Dim flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak
            g.SetClip(New Rectangle(area.Left, 0, area.Width, area.Top))
            Dim x As Integer = area.Left - _hScroll.Value
            For c As Integer = 0 To _columns.List.Count - 1
                Dim width As Integer = Me.ColumnWidth(c)
                If width > 0 Then
                    Dim header As String = If(_columns.List(c).Header, Sheet.ColumnLetter(c))
                    Me.PaintHeader(g, New Rectangle(x, 0, width, area.Top), header, c >= selection.Left AndAlso c < selection.Right, flags)
                End If
                x += width
            Next
            g.SetClip(New Rectangle(0, area.Top, area.Left, area.Height))
            Dim y As Integer = area.Top - _vScroll.Value
            For r As Integer = 0 To _rows.Count - 1
                If y >= area.Bottom Then Exit For
                Me.PaintHeader(g, New Rectangle(0, y, area.Left, _rows.List(r).Height), (r + 1).ToString(), r >= selection.Top AndAlso r < selection.Bottom, flags)
                y += _rows.List(r).Height
            Next
            g.ResetClip()
            Me.PaintHeader(g, New Rectangle(0, 0, area.Left, area.Top), "", False, flags)
        End Sub

        Private Sub PaintHeader(g As Graphics, bounds As Rectangle, text As String, selected As Boolean, flags As TextFormatFlags)
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return
            g.FillRectangle(If(selected AndAlso Me.Enabled, SystemBrushes.ControlDark, SystemBrushes.Control), bounds)
            g.DrawRectangle(SystemPens.ControlDark, bounds.Left, bounds.Top, bounds.Width - 1, bounds.Height - 1)
            TextRenderer.DrawText(g, text, Me.Font, bounds, If(Me.Enabled, SystemColors.ControlText, SystemColors.GrayText), flags)
        End Sub

        ''' <summary>A, B, ... Z, AA, AB, ...: the header of a column the layout gives no text.</summary>
        Private Shared Function ColumnLetter(column As Integer) As String
            Dim letter As String = ""
            column += 1
            Do While column > 0
                letter = ChrW(AscW("A"c) + (column - 1) Mod 26) & letter
                column = (column - 1) \ 26
            Loop
            Return letter
        End Function

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            If Not Me.Enabled Then Me.EndEdit(True)
            MyBase.OnEnabledChanged(e)
            Me.Invalidate()
        End Sub

#End Region

#Region " Selection and moving "

        ''' <summary>The selected block as column/row bounds (Right and Bottom exclusive).</summary>
        Private Function SelectionBounds() As Rectangle
            Return Rectangle.FromLTRB(Math.Min(_active.Column, _selectionEnd.Column), Math.Min(_active.Row, _selectionEnd.Row),
                                      Math.Max(_active.Column, _selectionEnd.Column) + 1, Math.Max(_active.Row, _selectionEnd.Row) + 1)
        End Function

        Private Sub ClampPositions()
            _active = New Position(Math.Max(Math.Min(_active.Column, _columns.List.Count - 1), 0), Math.Max(Math.Min(_active.Row, _rows.Count - 1), 0))
            _selectionEnd = New Position(Math.Max(Math.Min(_selectionEnd.Column, _columns.List.Count - 1), 0), Math.Max(Math.Min(_selectionEnd.Row, _rows.Count - 1), 0))
        End Sub

        ''' <summary>Makes a cell active (extend: moves only the far corner of the selection) and scrolls it into view.</summary>
        Private Sub MoveTo(column As Integer, row As Integer, extend As Boolean)
            If Not Me.EndEdit(True) Then Return
            If _rows.Count = 0 OrElse _columns.List.Count = 0 Then Return
            Dim target As New Position(Math.Max(Math.Min(column, _columns.List.Count - 1), 0), Math.Max(Math.Min(row, _rows.Count - 1), 0))
            If Not extend Then _active = target
            _selectionEnd = target
            Me.EnsureVisible(target.Column, target.Row)
            Me.Invalidate()
        End Sub

        ''' <summary>Moves to the next (1) or previous (-1) visible cell, row by row; stays at either end.</summary>
        Private Sub MoveNext(direction As Integer)
            Dim column As Integer = _active.Column
            Dim row As Integer = _active.Row
            Do
                column += direction
                If column >= _columns.List.Count Then
                    column = 0
                    row += 1
                ElseIf column < 0 Then
                    column = _columns.List.Count - 1
                    row -= 1
                End If
                If row < 0 OrElse row >= _rows.Count Then Return
            Loop While Me.ColumnWidth(column) = 0
            Me.MoveTo(column, row, False)
        End Sub

        ''' <summary>The nearest visible column from a column in a direction (the column itself if visible).</summary>
        Private Function VisibleColumn(column As Integer, direction As Integer) As Integer
            Do While column >= 0 AndAlso column < _columns.List.Count AndAlso Me.ColumnWidth(column) = 0
                column += direction
            Loop
            Return If(column >= 0 AndAlso column < _columns.List.Count, column, _active.Column)
        End Function

#End Region

#Region " Mouse and keyboard "

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not Me.EndEdit(True) Then Return
            Me.Focus()
            If _rows.Count = 0 OrElse _columns.List.Count = 0 OrElse e.Button <> MouseButtons.Left Then Return
            Dim hit As Position = Me.HitTest(e.Location)
            If hit.Column >= _columns.List.Count OrElse hit.Row >= _rows.Count Then Return
            Dim shift As Boolean = (Control.ModifierKeys And Keys.Shift) <> 0
            If hit.Column < 0 OrElse hit.Row < 0 Then
                ' A header: its whole column or row (the corner: everything), without scrolling.
                If Not shift OrElse (hit.Column < 0 AndAlso hit.Row < 0) Then _active = New Position(Math.Max(hit.Column, 0), Math.Max(hit.Row, 0))
                _selectionEnd = New Position(If(hit.Column < 0, _columns.List.Count - 1, hit.Column), If(hit.Row < 0, _rows.Count - 1, hit.Row))
                _dragging = If(hit.Row >= 0, DragMode.Rows, If(hit.Column >= 0, DragMode.Columns, DragMode.None))
                Me.Invalidate()
                Return
            End If
            Dim wasActive As Position = _active
            Me.MoveTo(hit.Column, hit.Row, shift)
            _dragging = DragMode.Cells
            If shift Then Return
            If TypeOf Me.ActiveCell.Editor Is Editors.CheckBoxEditor Then
                Me.ToggleCheckBox()
            ElseIf TypeOf Me.ActiveCell.Editor Is Editors.ComboEditor AndAlso (wasActive.Equals(_active) OrElse e.X >= Me.CellBounds(hit.Column, hit.Row).Right - ComboButtonWidth) Then
                Me.ShowComboList()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragging = DragMode.None OrElse e.Button <> MouseButtons.Left Then Return
            Dim hit As Position = Me.HitTest(e.Location)
            Dim column As Integer = Math.Max(Math.Min(hit.Column, _columns.List.Count - 1), 0)
            Dim row As Integer = Math.Max(Math.Min(hit.Row, _rows.Count - 1), 0)
            Select Case _dragging
                Case DragMode.Cells : Me.MoveTo(column, row, True)
                Case DragMode.Columns : _selectionEnd = New Position(column, _selectionEnd.Row)
                Case DragMode.Rows : _selectionEnd = New Position(_selectionEnd.Column, row)
            End Select
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragging = DragMode.None
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim hit As Position = Me.HitTest(e.Location)
            If hit.Equals(_active) Then Me.BeginEdit(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If _vScroll.Visible Then
                _vScroll.Value = Math.Max(Math.Min(_vScroll.Value - Math.Sign(e.Delta) * 3 * Me.DefaultRowHeight, _vScroll.Maximum - _vScroll.LargeChange + 1), 0)
            End If
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Not Keys.Shift
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown,
                     Keys.Enter, Keys.Delete, Keys.F2, Keys.F4, Keys.Space, Keys.Control Or Keys.Home, Keys.Control Or Keys.End
                    Return True
                Case Keys.Tab
                    Return Me.ProcessTabKey
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _rows.Count = 0 OrElse _columns.List.Count = 0 Then Return
            Dim pageRows As Integer = Math.Max(Me.CellArea().Height \ Math.Max(Me.DefaultRowHeight, 1) - 1, 1)
            Dim corner As Position = If(e.Shift, _selectionEnd, _active)
            e.Handled = True
            Select Case e.KeyCode
                Case Keys.Up : Me.MoveTo(corner.Column, corner.Row - 1, e.Shift)
                Case Keys.Down : Me.MoveTo(corner.Column, corner.Row + 1, e.Shift)
                Case Keys.Left : Me.MoveTo(Me.VisibleColumn(corner.Column - 1, -1), corner.Row, e.Shift)
                Case Keys.Right : Me.MoveTo(Me.VisibleColumn(corner.Column + 1, 1), corner.Row, e.Shift)
                Case Keys.PageUp : Me.MoveTo(corner.Column, corner.Row - pageRows, e.Shift)
                Case Keys.PageDown : Me.MoveTo(corner.Column, corner.Row + pageRows, e.Shift)
                Case Keys.Home : Me.MoveTo(Me.VisibleColumn(0, 1), If(e.Control, 0, corner.Row), e.Shift)
                Case Keys.End : Me.MoveTo(Me.VisibleColumn(_columns.List.Count - 1, -1), If(e.Control, _rows.Count - 1, corner.Row), e.Shift)
                Case Keys.Tab : Me.MoveNext(If(e.Shift, -1, 1))
                Case Keys.Enter : Me.MoveTo(_active.Column, _active.Row + If(e.Shift, -1, 1), False)
                Case Keys.F2 : Me.BeginEdit(Nothing)
                Case Keys.F4 : Me.ShowComboList()
                Case Keys.Space : Me.ToggleCheckBox()
                Case Keys.Delete : Me.ClearSelection()
                Case Else : e.Handled = False
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = " "c AndAlso Me.ActiveCell IsNot Nothing AndAlso TypeOf Me.ActiveCell.Editor Is Editors.CheckBoxEditor Then Return
            e.Handled = Me.BeginEdit(e.KeyChar.ToString())
        End Sub

        ''' <summary>While a cell is edited: Enter and Tab take the text and move on, Esc drops it.</summary>
        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If _editControl IsNot Nothing Then
                Select Case keyData And Not Keys.Shift
                    Case Keys.Enter
                        Me.BeginInvoke(New MethodInvoker(Sub() Me.MoveTo(_active.Column, _active.Row + If((keyData And Keys.Shift) <> 0, -1, 1), False)))
                        Return True
                    Case Keys.Escape
                        Me.BeginInvoke(New MethodInvoker(Sub() Me.EndEdit(False)))
                        Return True
                    Case Keys.Tab
                        If Not Me.ProcessTabKey Then Exit Select
                        Me.BeginInvoke(New MethodInvoker(Sub() If Me.EndEdit(True) Then Me.MoveNext(If((keyData And Keys.Shift) <> 0, -1, 1))))
                        Return True
                End Select
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

#End Region

#Region " Editing by the user "

        ''' <summary>Opens the in-place editor on the active cell, with the typed text or (Nothing) the cell's text.</summary>
        Private Function BeginEdit(typed As String) As Boolean
            Dim cell As Cell = Me.ActiveCell
            If cell Is Nothing OrElse Not cell.Editable OrElse Not Me.Enabled OrElse _editControl IsNot Nothing Then Return False
            Dim control As Control = cell.Editor.CreateEditControl(If(typed, cell.Text))
            If control Is Nothing Then Return False
            Me.EnsureVisible(_active.Column, _active.Row)
            _editPosition = _active
            _editControl = control
            control.Font = Me.Font
            control.BackColor = cell.BackColor
            control.Bounds = Me.EditBounds(_active)
            Me.Controls.Add(control)
            control.BringToFront()
            control.Focus()
            Dim box As TextBoxBase = TryCast(control, TextBoxBase)
            If box IsNot Nothing AndAlso typed IsNot Nothing Then
                box.SelectionStart = box.TextLength
            ElseIf box IsNot Nothing Then
                box.SelectAll()
            End If
            AddHandler control.KeyDown, AddressOf Me.EditControl_KeyDown
            AddHandler control.LostFocus, AddressOf Me.EditControl_LostFocus
            Me.Invalidate()
            Return True
        End Function

        Private Function EditBounds(position As Position) As Rectangle
            Dim bounds As Rectangle = Me.CellBounds(position.Column, position.Row)
            Dim height As Integer = Math.Min(Me.Font.Height + 2, bounds.Height - 4)
            Return New Rectangle(bounds.Left + 3, bounds.Top + (bounds.Height - height) \ 2, bounds.Width - 6, height)
        End Function

        ''' <summary>
        ''' Ends the edit. With commit, the typed value goes through ValueChanging; False (the edit stays
        ''' open) when the editor refuses the input or a handler cancels.
        ''' </summary>
        Private Function EndEdit(commit As Boolean) As Boolean
            Dim control As Control = _editControl
            If control Is Nothing OrElse _committing Then Return True
            If commit Then
                Dim cell As Cell = Me(_editPosition.Column, _editPosition.Row)
                Dim value As Object = Nothing
                If Not cell.Editor.TryGetEditValue(control, value) Then Return False
                If cell.Editor.ToText(value) <> cell.Text Then
                    _committing = True
                    Dim e As New ValueChangingEventArgs(_editPosition, value, cell.Value)
                    RaiseEvent ValueChanging(Me, e)
                    _committing = False
                    If e.Cancel Then Return False
                    Me.CloseEditor(control)
                    Me.FinishChange(cell, _editPosition, e.Value, Nothing)
                    Return True
                End If
            End If
            Me.CloseEditor(control)
            Return True
        End Function

        Private Sub CloseEditor(control As Control)
            _editControl = Nothing
            RemoveHandler control.LostFocus, AddressOf Me.EditControl_LostFocus
            Dim hadFocus As Boolean = control.Focused
            Me.Controls.Remove(control)
            If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf control.Dispose)) Else control.Dispose()
            If hadFocus Then Me.Focus()
            Me.Invalidate()
        End Sub

        Private Sub EditControl_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
                Dim rowStep As Integer = If(e.KeyCode = Keys.Up, -1, 1)
                e.Handled = True
                Me.BeginInvoke(New MethodInvoker(Sub() Me.MoveTo(_active.Column, _active.Row + rowStep, False)))
            End If
        End Sub

        ''' <summary>Focus went elsewhere: the text is taken if it can be, else dropped.</summary>
        Private Sub EditControl_LostFocus(sender As Object, e As EventArgs)
            If _committing OrElse sender IsNot _editControl Then Return
            If Not Me.EndEdit(True) Then Me.EndEdit(False)
        End Sub

        ''' <summary>
        ''' Every change of a cell's value, from code or by the user: ValueChanging (a handler may cancel or
        ''' replace the value), then the value, ValueChanged and, for the user's check box and combo box
        ''' changes, CellNotify. Nothing is raised when the value stays the same.
        ''' </summary>
        Friend Function ChangeValue(cell As Cell, value As Object, notice As CellNotifyEvents?) As Boolean
            If Object.Equals(cell.Value, value) Then Return True
            Dim position As Position = cell.Position
            Dim e As New ValueChangingEventArgs(position, value, cell.Value)
            RaiseEvent ValueChanging(Me, e)
            If e.Cancel Then Return False
            Me.FinishChange(cell, position, e.Value, notice)
            Return True
        End Function

        Private Sub FinishChange(cell As Cell, position As Position, value As Object, notice As CellNotifyEvents?)
            cell.StoreValue(value)
            RaiseEvent ValueChanged(Me, New ValueChangedEventArgs(position))
            If notice.HasValue Then RaiseEvent CellNotify(Me, New CellNotifyEventArgs(notice.Value, position))
        End Sub

        Private Sub ToggleCheckBox()
            Dim cell As Cell = Me.ActiveCell
            If cell Is Nothing OrElse Not cell.Editable OrElse Not Me.Enabled OrElse Not TypeOf cell.Editor Is Editors.CheckBoxEditor Then Return
            Me.ChangeValue(cell, Not Editors.CheckBoxEditor.IsChecked(cell.Value), CellNotifyEvents.ValueChanged)
        End Sub

        ''' <summary>Drops the item list of a combo box cell below it; choosing an item changes the value.</summary>
        Private Sub ShowComboList()
            Dim cell As Cell = Me.ActiveCell
            If cell Is Nothing OrElse Not cell.Editable OrElse Not Me.Enabled Then Return
            Dim combo As Editors.ComboEditor = TryCast(cell.Editor, Editors.ComboEditor)
            If combo Is Nothing Then Return
            Dim position As Position = _active
            Dim bounds As Rectangle = Me.CellBounds(position.Column, position.Row)
            Dim list As New ContextMenuStrip() With {.ShowImageMargin = False, .ShowCheckMargin = True, .MinimumSize = New Size(bounds.Width, 0)}
            For Each entry As KeyValuePair(Of Object, String) In combo.Items
                Dim value As Object = entry.Key
                Dim menuItem As New ToolStripMenuItem(entry.Value) With {.Checked = entry.Value = cell.Text AndAlso cell.Value IsNot Nothing}
                AddHandler menuItem.Click, Sub(sender, e) Me.ChangeValue(cell, value, CellNotifyEvents.ClickComboBox)
                list.Items.Add(menuItem)
            Next
            AddHandler list.Closed, Sub(sender, e) Me.BeginInvoke(New MethodInvoker(AddressOf list.Dispose))
            list.Show(Me, New Point(bounds.Left, bounds.Bottom))
        End Sub

        ''' <summary>Delete: empties each editable cell of the selection that holds a value.</summary>
        Private Sub ClearSelection()
            Dim selection As Rectangle = Me.SelectionBounds()
            For row As Integer = selection.Top To selection.Bottom - 1
                For column As Integer = selection.Left To selection.Right - 1
                    Dim cell As Cell = Me(column, row)
                    If cell.Editable AndAlso Me.ColumnWidth(column) > 0 AndAlso cell.Value IsNot Nothing Then
                        Me.ChangeValue(cell, Nothing, If(TypeOf cell.Editor Is Editors.CheckBoxEditor, CellNotifyEvents.ValueChanged, New CellNotifyEvents?()))
                    End If
                Next
            Next
        End Sub

#End Region

    End Class
End Namespace
