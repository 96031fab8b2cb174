' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>What Sheet.Clear removes: All is values and cell settings.</summary>
    Public Enum DataTransferMode
        All
    End Enum
End Namespace
