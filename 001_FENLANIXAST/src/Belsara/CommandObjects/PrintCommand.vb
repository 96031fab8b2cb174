Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' 印刷のコマンド
''' </summary>
Public Class PrintCommand
    Inherits Command

    Public Sub New(ByVal root As Root)
        MyBase.New(root)
    End Sub

    Public Overrides Sub Click()
    End Sub

End Class

End Namespace
