' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>The cell setting that Sheet.SetCellInfo changes.</summary>
    Public Enum CellInfo
        Enabled = 0
        BackColor = 1
        ForeColor = 2
        Lock = 8
    End Enum
End Namespace
