' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>A keyboard action that code can make the sheet perform.</summary>
    Public Enum KeyAction
        NextCell
    End Enum
End Namespace
