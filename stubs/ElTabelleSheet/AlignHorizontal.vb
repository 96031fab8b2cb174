' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Horizontal alignment of a cell's text.</summary>
    Public Enum AlignHorizontal
        Left
        Center
        Right
    End Enum
End Namespace
