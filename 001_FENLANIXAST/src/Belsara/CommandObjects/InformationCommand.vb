Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' ヘルプ・情報・オプションのコマンド
''' </summary>
Public Class InformationCommand
    Inherits Command

    Public Enum Kinds
        Help
        HomePage
        UpdateHistory
        About
        OptionCom
    End Enum

    Private _kind As Kinds

    Public Sub New(ByVal root As Root, ByVal kind As Kinds)
        MyBase.New(root)
        _kind = kind
    End Sub

    Public Overrides Sub Click()
    End Sub

End Class

End Namespace
