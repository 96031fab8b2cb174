' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet.Editors
    ''' <summary>A check box; the value is True or False (Nothing until first set), toggled by click or Space.</summary>
    Friend Class CheckBoxEditor
        Inherits Editor

        Friend Overrides Function ToText(value As Object) As String
            Return If(CheckBoxEditor.IsChecked(value), Boolean.TrueString, Boolean.FalseString)
        End Function

        Friend Overrides Function ToValue(text As String) As Object
            Dim result As Boolean
            Return If(Boolean.TryParse(text, result), CObj(result), Nothing)
        End Function

        Friend Overrides Function Accepts(text As String) As Boolean
            Dim result As Boolean
            Return Boolean.TryParse(text, result)
        End Function

        Friend Overrides Function CreateEditControl(text As String) As Control
            Return Nothing
        End Function

        Friend Shared Function IsChecked(value As Object) As Boolean
            Dim result As Boolean
            Return value IsNot Nothing AndAlso Boolean.TryParse(value.ToString(), result) AndAlso result
        End Function
    End Class
End Namespace
