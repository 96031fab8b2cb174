' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet.Editors
    ''' <summary>
    ''' A drop-down list of items, each a value and the text shown for it. The cell's value is the chosen
    ''' item's value; Nothing is no choice and shows as an empty text.
    ''' </summary>
    Friend Class ComboEditor
        Inherits Editor

        Friend ReadOnly Items As New List(Of KeyValuePair(Of Object, String))

        Friend Overrides Function ToText(value As Object) As String
            If value Is Nothing Then Return ""
            Dim key As String = Convert.ToString(value)
            Return If(Me.Items.Where(Function(item) Convert.ToString(item.Key) = key).Select(Function(item) item.Value).FirstOrDefault(), "")
        End Function

        Friend Overrides Function ToValue(text As String) As Object
            Return Me.Items.Where(Function(item) item.Value = text).Select(Function(item) item.Key).FirstOrDefault()
        End Function

        Friend Overrides Function Accepts(text As String) As Boolean
            Return text = "" OrElse Me.Items.Any(Function(item) item.Value = text)
        End Function

        Friend Overrides Function CreateEditControl(text As String) As Control
            Return Nothing
        End Function
    End Class
End Namespace
