' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Which edges a border applies to; the callers only ever ask for all of them.</summary>
    Public Enum Borders
        All = 63
    End Enum
End Namespace
