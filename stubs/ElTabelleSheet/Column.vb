' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>
    ''' One column: header, width, and the settings its cells start from (editor, lock, colour,
    ''' alignment, border). Lock and SetBorder also change the cells the column already has.
    ''' </summary>
    Public Class Column
        Private ReadOnly _sheet As Sheet
        Private _hidden As Boolean
        Private _lock As Boolean
        Friend Header As String
        Friend Width As Integer = 64
        Friend Editor As Editors.Editor = New Editors.TextEditor()
        Friend BackColor As Color = SystemColors.Window
        Friend Align As AlignHorizontal = AlignHorizontal.Left
        Friend Border As BorderLine

        ''' <param name="sheet">Nothing for a column of a SheetData layout.</param>
        Friend Sub New(sheet As Sheet)
            _sheet = sheet
        End Sub

        ''' <summary>A copy of this layout column for a sheet.</summary>
        Friend Function CopyFor(sheet As Sheet) As Column
            Return New Column(sheet) With {._hidden = _hidden, ._lock = _lock, .Header = Header, .Width = Width,
                                           .Editor = Editor, .BackColor = BackColor, .Align = Align, .Border = Border}
        End Function

        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(value As Boolean)
                _hidden = value
                If _sheet IsNot Nothing Then _sheet.LayoutChanged()
            End Set
        End Property

        Public Property Lock As Boolean
            Get
                Return _lock
            End Get
            Set(value As Boolean)
                _lock = value
                For Each cell As Cell In Me.Cells()
                    cell.Lock = value
                Next
            End Set
        End Property

        Public Sub SetBorder(border As BorderLine, borders As Borders)
            Me.Border = border
            For Each cell As Cell In Me.Cells()
                cell.SetBorder(border, borders)
            Next
        End Sub

        Private Function Cells() As IEnumerable(Of Cell)
            If _sheet Is Nothing Then Return New Cell() {}
            Dim index As Integer = _sheet.Columns.List.IndexOf(Me)
            Return _sheet.Rows.List.Select(Function(row) row.Cells(index))
        End Function
    End Class
End Namespace
