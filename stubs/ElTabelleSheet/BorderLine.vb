' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet
    ''' <summary>Colour and style of the lines drawn round a cell.</summary>
    Public Class BorderLine
        Public Sub New()
            Me.New(Color.Black, BorderLineStyle.None)
        End Sub

        Public Sub New(color As Color, lineStyle As BorderLineStyle)
            Me.Color = color
            Me.LineStyle = lineStyle
        End Sub

        Public Property Color As Color
        Public Property LineStyle As BorderLineStyle
    End Class
End Namespace
