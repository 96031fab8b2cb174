' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>
    ''' Sheet.ValueChanging: the user is about to change the cell at Position from OldValue to Value.
    ''' Cancel keeps the old value; a handler may also replace Value.
    ''' </summary>
    Public Class ValueChangingEventArgs
        Inherits CancelEventArgs

        Friend Sub New(position As Position, value As Object, oldValue As Object)
            Me.Position = position
            Me.Value = value
            Me.OldValue = oldValue
        End Sub

        Public ReadOnly Property Position As Position
        Public Property Value As Object
        Public ReadOnly Property OldValue As Object
    End Class
End Namespace
