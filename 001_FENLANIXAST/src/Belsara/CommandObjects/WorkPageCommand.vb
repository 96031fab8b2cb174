Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' 作業ページを開くコマンド
''' </summary>
Public Class WorkPageCommand
    Inherits Command

    Private _key As WorkPageKeys

    Public Sub New(ByVal root As Root, ByVal key As WorkPageKeys)
        MyBase.New(root)
        _key = key
    End Sub

    ''' <summary>
    ''' 開くページのキー
    ''' </summary>
    Public ReadOnly Property Key As WorkPageKeys
        Get
            Return _key
        End Get
    End Property

    Public Overrides Sub Click()
    End Sub

End Class

End Namespace
