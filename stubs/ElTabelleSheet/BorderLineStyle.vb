' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Line style of a cell border (the callers pass Hair).</summary>
    Public Enum BorderLineStyle
        None = 0
        Hair = 7
    End Enum
End Namespace
