' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>
    ''' One cell: its value, the text its editor makes of it, and its own settings. Setting the value
    ''' raises the sheet's ValueChanging and ValueChanged, as the user's edits do (see Sheet).
    ''' </summary>
    Public Class Cell
        Private ReadOnly _sheet As Sheet
        Private ReadOnly _column As Column
        Private ReadOnly _row As Row
        Private _value As Object
        Private _enabled As Boolean
        Private _lock As Boolean
        Private _backColor As Color
        Private _foreColor As Color
        Private _align As AlignHorizontal
        Private _editor As Editors.Editor
        Private _border As BorderLine

        Friend Sub New(sheet As Sheet, column As Column, row As Row)
            _sheet = sheet
            _column = column
            _row = row
            Me.Reset()
        End Sub

        ''' <summary>Back to an empty cell with its column's settings (Sheet.Clear).</summary>
        Friend Sub Reset()
            _value = Nothing
            Me.Tag = Nothing
            _enabled = True
            _lock = _column.Lock
            _backColor = _column.BackColor
            _foreColor = SystemColors.WindowText
            _align = _column.Align
            _editor = _column.Editor
            _border = _column.Border
            _sheet.CellChanged()
        End Sub

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                _sheet.ChangeValue(Me, value, Nothing)
            End Set
        End Property

        Friend Sub StoreValue(value As Object)
            _value = value
            _sheet.CellChanged()
        End Sub

        Friend ReadOnly Property Position As Position
            Get
                Return New Position(_row.Cells.IndexOf(Me), _sheet.Rows.List.IndexOf(_row))
            End Get
        End Property

        ''' <summary>The value as the cell's editor shows it; never Nothing. Setting it stores the value the editor reads from it.</summary>
        Public Property Text As String
            Get
                Return _editor.ToText(_value)
            End Get
            Set(value As String)
                Me.Value = _editor.ToValue(value)
            End Set
        End Property

        Public Property Tag As Object

        ''' <summary>A disabled cell is shown greyed and cannot be edited.</summary>
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                _sheet.CellChanged()
            End Set
        End Property

        ''' <summary>A locked cell is shown as it is but cannot be edited.</summary>
        Public Property Lock As Boolean
            Get
                Return _lock
            End Get
            Set(value As Boolean)
                _lock = value
                _sheet.CellChanged()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                _sheet.CellChanged()
            End Set
        End Property

        Friend Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                _sheet.CellChanged()
            End Set
        End Property

        Public Property AlignHorizontal As AlignHorizontal
            Get
                Return _align
            End Get
            Set(value As AlignHorizontal)
                _align = value
                _sheet.CellChanged()
            End Set
        End Property

        Friend Property Editor As Editors.Editor
            Get
                Return _editor
            End Get
            Set(value As Editors.Editor)
                _editor = value
                _sheet.CellChanged()
            End Set
        End Property

        Friend ReadOnly Property Border As BorderLine
            Get
                Return _border
            End Get
        End Property

        ''' <summary>Draws the line on all four edges of the cell (Borders.All is the only choice the callers make).</summary>
        Public Sub SetBorder(border As BorderLine, borders As Borders)
            _border = border
            _sheet.CellChanged()
        End Sub

        ''' <summary>Sets the text as the user's input would (a paste): False, with nothing changed, where the cell can't be edited or its editor refuses the text.</summary>
        Public Function TrySetText(text As String) As Boolean
            If Not Me.Editable OrElse Not _sheet.Enabled OrElse Not _editor.Accepts(text) Then Return False
            Return _sheet.ChangeValue(Me, _editor.ToValue(text), Nothing)
        End Function

        ''' <summary>True when the user may change the value.</summary>
        Friend ReadOnly Property Editable As Boolean
            Get
                Return _enabled AndAlso Not _lock
            End Get
        End Property
    End Class
End Namespace
