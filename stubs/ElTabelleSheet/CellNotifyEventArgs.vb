' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Sheet.CellNotify: a check box was toggled or a combo box item was chosen by the user.</summary>
    Public Class CellNotifyEventArgs
        Inherits EventArgs

        Friend Sub New(name As CellNotifyEvents, position As Position)
            Me.Name = name
            Me.Position = position
        End Sub

        Public ReadOnly Property Name As CellNotifyEvents
        Public ReadOnly Property Position As Position
    End Class
End Namespace
