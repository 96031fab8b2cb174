<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LongTermApplication
    Inherits LongTermWorkPageFormBase

    Private Sub SetData()
    End Sub

End Class
