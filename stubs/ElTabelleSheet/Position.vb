' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>A cell address: column and row, both from 0.</summary>
    Public Structure Position
        Public Sub New(column As Integer, row As Integer)
            Me.Column = column
            Me.Row = row
        End Sub

        Public Property Column As Integer
        Public Property Row As Integer
    End Structure
End Namespace
