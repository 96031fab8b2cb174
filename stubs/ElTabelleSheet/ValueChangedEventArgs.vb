' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Sheet.ValueChanged: the user changed the value of the cell at Position.</summary>
    Public Class ValueChangedEventArgs
        Inherits EventArgs

        Friend Sub New(position As Position)
            Me.Position = position
        End Sub

        Public ReadOnly Property Position As Position
    End Class
End Namespace
