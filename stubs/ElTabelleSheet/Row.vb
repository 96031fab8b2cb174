' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>One row of a sheet: its cells, height and Tag. Sorting moves whole rows, Tag included.</summary>
    Public Class Row
        Friend ReadOnly Cells As New List(Of Cell)
        Friend Height As Integer

        Friend Sub New(sheet As Sheet)
            Me.Height = sheet.DefaultRowHeight
            For Each column As Column In sheet.Columns.List
                Me.Cells.Add(New Cell(sheet, column, Me))
            Next
        End Sub

        Public Property Tag As Object
    End Class
End Namespace
