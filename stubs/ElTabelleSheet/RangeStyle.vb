' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>How a Range is read: Individual is the cells named, Rows the whole rows from row1 to row2.</summary>
    Public Enum RangeStyle
        Individual = 0
        Rows = 1
    End Enum
End Namespace
