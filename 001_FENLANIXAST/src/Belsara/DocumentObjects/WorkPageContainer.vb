Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

    ''' <summary>
    ''' 作業ページのコンテナ。フォームは初めて使うときに作られ、ドキュメントを閉じるまで使い回されます。
    ''' </summary>
    Public Class WorkPageContainer

        ''' <summary>
        ''' Supplies Root to the form when it is built.
        ''' </summary>
        Private _document As Document
        Private _key As WorkPageContainerKeys
        ''' <summary>
        ''' Nothing until ContainerForm is first read, and again after Close.
        ''' </summary>
        Private _containerForm As ContainerFormBase

        Public Sub New(ByVal document As Document, ByVal key As WorkPageContainerKeys)
            _document = document
            _key = key
        End Sub

        Public ReadOnly Property ContainerForm As ContainerFormBase
            Get
                ' Built lazily: 申請書 gets ApplicationContainer, and every other key gets a plain
                ' ContainerFormBase.
                If _containerForm Is Nothing Then
                    If _key = WorkPageContainerKeys.申請書 Then
                        _containerForm = New ApplicationContainer(_document.Root, _key)
                    Else
                        _containerForm = New ContainerFormBase(_document.Root, _key)
                    End If
                    ' A form must not be top-level before it can be added to another control's
                    ' Controls. It is made borderless and fills the pane.
                    _containerForm.TopLevel = False
                    _containerForm.FormBorderStyle = FormBorderStyle.None
                    _containerForm.Dock = DockStyle.Fill
                End If
                Return _containerForm
            End Get
        End Property

        Friend Sub Close()
            ' Resets to Nothing after disposing, so a later ContainerForm read builds a new form.
            If _containerForm IsNot Nothing Then _containerForm.Dispose()
            _containerForm = Nothing
        End Sub

    End Class

End Namespace
