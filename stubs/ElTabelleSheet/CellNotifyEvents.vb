' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>What a check box or combo box cell reports through Sheet.CellNotify.</summary>
    Public Enum CellNotifyEvents
        ValueChanged
        ClickComboBox
    End Enum
End Namespace
