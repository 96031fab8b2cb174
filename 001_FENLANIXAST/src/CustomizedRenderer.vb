''' <summary>
''' コンテナのツールバーとページメニューの描画。角を丸めず、ボタンの BackColor を塗ります
''' （チェックされたボタンと選択中のボタンは配色表の色）。
''' </summary>
Public Class CustomizedRenderer
    Inherits ToolStripProfessionalRenderer

    Public Sub New(ByVal colorTable As ProfessionalColorTable)
        MyBase.New(colorTable)
        ' Square corners are set once here and apply to every toolbar this renderer draws.
        Me.RoundedEdges = False
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        Dim button As ToolStripButton = TryCast(e.Item, ToolStripButton)
        ' Only an unchecked button without hover gets its own BackColor; checked or selected
        ' buttons, and any item that is not a ToolStripButton, go to the base renderer, which
        ' paints with the color table.
        If button IsNot Nothing AndAlso Not button.Checked AndAlso Not button.Selected Then
            Using brush As New SolidBrush(button.BackColor)
                e.Graphics.FillRectangle(brush, New Rectangle(Point.Empty, button.Size))
            End Using
        Else
            MyBase.OnRenderButtonBackground(e)
        End If
    End Sub

End Class
