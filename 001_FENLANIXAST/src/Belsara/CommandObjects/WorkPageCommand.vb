Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' 作業ページを開くコマンド
''' </summary>
Public Class WorkPageCommand
    Inherits Command

    ''' <summary>
    ''' Set once by the constructor, so every Click shows the same page.
    ''' </summary>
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

    ''' <summary>
    ''' ページをそのコンテナに表示します（表示中のページは格納してから離れます）。
    ''' </summary>
    Public Overrides Sub Click()
        ' Looks up ActiveDocument when clicked, not when the command was created, so it acts on
        ' whichever document is active at that moment. It needs an active document.
        _root.ActiveDocument.WorkPages.Show(_key)
    End Sub

End Class

End Namespace
