' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Line style of a cell border (the callers pass Hair, also as the raw value 7).</summary>
    Public Enum BorderLineStyle
        None = 0
        Hair = 7
    End Enum
End Namespace
