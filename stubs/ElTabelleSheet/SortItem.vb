' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>One key of Sheet.Sort: the column whose text orders the rows.</summary>
    Public Structure SortItem
        Friend ReadOnly Index As Integer
        Friend ReadOnly IgnoreCase As Boolean
        Friend ReadOnly Order As SortOrder

        Public Sub New(index As Integer, ignoreCase As Boolean, order As SortOrder)
            Me.Index = index
            Me.IgnoreCase = ignoreCase
            Me.Order = order
        End Sub
    End Structure
End Namespace
