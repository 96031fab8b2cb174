' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Direction of one Sheet.Sort key.</summary>
    Public Enum SortOrder
        Ascending
        Descending
    End Enum
End Namespace
