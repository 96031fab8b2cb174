' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet.Editors
    ''' <summary>
    ''' How a cell shows, takes and checks its value. The base edits plain text in a text box; an
    ''' empty text is no value (Nothing).
    ''' </summary>
    Public MustInherit Class Editor
        Friend Overridable Function ToText(value As Object) As String
            Return If(value Is Nothing, "", Convert.ToString(value))
        End Function

        Friend Overridable Function ToValue(text As String) As Object
            Return If(String.IsNullOrEmpty(text), Nothing, text)
        End Function

        ''' <summary>The control the user types into, or Nothing where the sheet edits the cell itself (check box, combo box).</summary>
        Friend Overridable Function CreateEditControl(text As String) As Control
            Return New TextBox() With {.BorderStyle = BorderStyle.None, .Text = text}
        End Function

        ''' <summary>True when a text put into the cell from outside (a paste) fits this editor.</summary>
        Friend Overridable Function Accepts(text As String) As Boolean
            Return True
        End Function

        ''' <summary>The value typed into the edit control; False where the input does not fit this editor.</summary>
        Friend Overridable Function TryGetEditValue(control As Control, ByRef value As Object) As Boolean
            value = Me.ToValue(control.Text)
            Return True
        End Function
    End Class
End Namespace
