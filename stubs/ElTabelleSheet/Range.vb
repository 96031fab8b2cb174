' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>
    ''' A block of cells from (column1, row1) to (column2, row2), both included. A range whose end lies
    ''' before its start holds no cells (the callers build Range(..., -1) for an empty sheet).
    ''' </summary>
    Public Structure Range
        Public ReadOnly Column1 As Integer
        Public ReadOnly Row1 As Integer
        Public ReadOnly Column2 As Integer
        Public ReadOnly Row2 As Integer
        Friend ReadOnly Style As RangeStyle

        Public Sub New(column1 As Integer, row1 As Integer, column2 As Integer, row2 As Integer)
            Me.New(column1, row1, column2, row2, RangeStyle.Individual)
        End Sub

        Public Sub New(column1 As Integer, row1 As Integer, column2 As Integer, row2 As Integer, style As RangeStyle)
            Me.Column1 = column1
            Me.Row1 = row1
            Me.Column2 = column2
            Me.Row2 = row2
            Me.Style = style
        End Sub
    End Structure
End Namespace
