Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

    ''' <summary>
    ''' ドキュメントの作業ページのコンテナ（キーごとにひとつ）
    ''' </summary>
    Public Class WorkPageContainerCollection

        Private _document As Document
        ''' <summary>
        ''' Filled lazily by the indexer, with at most one container per key.
        ''' </summary>
        Private _items As New Dictionary(Of WorkPageContainerKeys, WorkPageContainer)

        Public Sub New(ByVal document As Document)
            _document = document
        End Sub

        Default Public ReadOnly Property Item(ByVal key As WorkPageContainerKeys) As WorkPageContainer
            Get
                ' A missing key never throws: its container is created and kept, so repeated
                ' lookups return the same object until Close.
                If Not _items.ContainsKey(key) Then _items.Add(key, New WorkPageContainer(_document, key))
                Return _items(key)
            End Get
        End Property

        ''' <summary>コンテナのフォームをすべて破棄します。</summary>
        Friend Sub Close()
            ' Each container disposes its own form. The dictionary is then emptied, so later
            ' lookups create new containers.
            For Each container As WorkPageContainer In _items.Values
                container.Close()
            Next
            _items.Clear()
        End Sub

    End Class

End Namespace
