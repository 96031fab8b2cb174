' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>The columns of a sheet, from left to right.</summary>
    Public Class ColumnCollection
        Friend ReadOnly List As New List(Of Column)

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return Me.List(index)
            End Get
        End Property
    End Class
End Namespace
