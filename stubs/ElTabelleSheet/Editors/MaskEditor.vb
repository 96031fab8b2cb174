' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet.Editors
    ''' <summary>Input through a MaskFormat: the value holds the typed characters, the text shows them with the literals.</summary>
    Public Class MaskEditor
        Inherits Editor

        Public Property Format As MaskFormat

        Friend Overrides Function ToText(value As Object) As String
            Return If(Me.Format Is Nothing, MyBase.ToText(value), Me.Format.Apply(MyBase.ToText(value)))
        End Function

        Friend Overrides Function ToValue(text As String) As Object
            Return MyBase.ToValue(If(Me.Format Is Nothing OrElse text Is Nothing, text, Me.Format.Strip(text)))
        End Function

        Friend Overrides Function CreateEditControl(text As String) As Control
            If Me.Format Is Nothing Then Return MyBase.CreateEditControl(text)
            Return New MaskedTextBox(Me.Format.EditMask()) With {.BorderStyle = BorderStyle.None, .PromptChar = "_"c,
                                                                  .Text = text, .TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals}
        End Function

        Friend Overrides Function Accepts(text As String) As Boolean
            Return Me.Format Is Nothing OrElse Me.Format.Accepts(Me.Format.Strip(text))
        End Function

        Friend Overrides Function TryGetEditValue(control As Control, ByRef value As Object) As Boolean
            If Me.Format Is Nothing Then Return MyBase.TryGetEditValue(control, value)
            Dim typed As String = control.Text.Replace(" ", "")
            value = MyBase.ToValue(typed)
            Return Me.Format.Accepts(typed)
        End Function
    End Class
End Namespace
