' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>The rows of a sheet, in display order.</summary>
    Public Class RowCollection
        Private ReadOnly _sheet As Sheet
        Friend ReadOnly List As New List(Of Row)

        Friend Sub New(sheet As Sheet)
            _sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return Me.List(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Me.List.Count
            End Get
        End Property

        ''' <summary>Gives every row, and the rows added later, the height in pixels.</summary>
        Public Sub SetAllRowsHeight(height As Integer)
            _sheet.DefaultRowHeight = height
            For Each row As Row In Me.List
                row.Height = height
            Next
            _sheet.LayoutChanged()
        End Sub
    End Class
End Namespace
