' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet.Editors
    ''' <summary>Plain text, optionally limited in length or to numbers (SheetData: editor=text / number, maxlength).</summary>
    Public Class TextEditor
        Inherits Editor

        Friend MaxLength As Integer
        Friend Numeric As Boolean

        Friend Overrides Function CreateEditControl(text As String) As Control
            Dim box As TextBox = DirectCast(MyBase.CreateEditControl(text), TextBox)
            If Me.MaxLength > 0 Then box.MaxLength = Me.MaxLength
            Return box
        End Function

        Friend Overrides Function Accepts(text As String) As Boolean
            Dim number As Double
            Return (Me.MaxLength = 0 OrElse text.Length <= Me.MaxLength) AndAlso (Not Me.Numeric OrElse text.Trim() = "" OrElse Double.TryParse(text.Trim(), number))
        End Function

        Friend Overrides Function TryGetEditValue(control As Control, ByRef value As Object) As Boolean
            Dim number As Double
            Dim text As String = If(Me.Numeric, control.Text.Trim(), control.Text)
            value = Me.ToValue(text)
            Return Not Me.Numeric OrElse text = "" OrElse Double.TryParse(text, number)
        End Function
    End Class
End Namespace
