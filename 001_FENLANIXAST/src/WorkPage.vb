''' <summary>
''' コンテナに表示する作業ページ。Key はページの WorkPageKeys の値です。
''' </summary>
Public Class WorkPage
    Inherits Form

    Private _key As Integer

    Public Property Key As Integer
        Get
            Return _key
        End Get
        Friend Set(ByVal value As Integer)
            _key = value
        End Set
    End Property

    ''' <summary>
    ''' ドキュメントの内容をページに表示します。
    ''' </summary>
    Public Overridable Sub RefreshPage()
    End Sub

End Class
