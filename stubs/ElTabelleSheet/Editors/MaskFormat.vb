' Stand-in for the GrapeCity ElTabelleSheet grid, written from its callers in this program.
Namespace GrapeCity.Win.ElTabelleSheet.Editors
    ''' <summary>
    ''' An input pattern such as "\D{3}-\D{2}-\D{4}-[1]-[2]": \D is one digit, [..] one of the characters
    ''' listed, {n} repeats the element before it n times, \x is the character x, and every other character
    ''' is a literal that the text shows and the value leaves out. The two further texts are taken as the
    ''' callers pass them (empty) and change nothing.
    ''' </summary>
    Public Class MaskFormat
        ''' <summary>Key True: an input position with the characters it allows; False: a literal.</summary>
        Private ReadOnly _slots As New List(Of KeyValuePair(Of Boolean, String))

        Public Sub New(pattern As String, literal As String, other As String)
            Dim i As Integer = 0
            Do While i < pattern.Length
                Dim ch As Char = pattern(i)
                If ch = "\"c AndAlso i + 1 < pattern.Length Then
                    Dim escaped As Char = pattern(i + 1)
                    _slots.Add(If(escaped = "D"c, New KeyValuePair(Of Boolean, String)(True, "0123456789"), New KeyValuePair(Of Boolean, String)(False, escaped)))
                    i += 2
                ElseIf ch = "["c AndAlso pattern.IndexOf("]"c, i) > i Then
                    Dim close As Integer = pattern.IndexOf("]"c, i)
                    _slots.Add(New KeyValuePair(Of Boolean, String)(True, pattern.Substring(i + 1, close - i - 1)))
                    i = close + 1
                ElseIf ch = "{"c AndAlso _slots.Count > 0 AndAlso pattern.IndexOf("}"c, i) > i Then
                    Dim close As Integer = pattern.IndexOf("}"c, i)
                    For n As Integer = 2 To CInt(pattern.Substring(i + 1, close - i - 1))
                        _slots.Add(_slots(_slots.Count - 1))
                    Next
                    i = close + 1
                Else
                    _slots.Add(New KeyValuePair(Of Boolean, String)(False, ch))
                    i += 1
                End If
            Loop
        End Sub

        ''' <summary>The value's characters put into the pattern with its literals, as far as the value goes.</summary>
        Friend Function Apply(value As String) As String
            Dim text As New System.Text.StringBuilder()
            Dim k As Integer = 0
            For Each slot In _slots
                If k >= value.Length Then Exit For
                If slot.Key Then
                    text.Append(value(k))
                    k += 1
                Else
                    text.Append(slot.Value)
                End If
            Next
            Return text.ToString() & value.Substring(k)
        End Function

        ''' <summary>The value in a text: the input positions of a full text, else the text without literal characters.</summary>
        Friend Function Strip(text As String) As String
            If text.Length = _slots.Count Then
                Return New String(Enumerable.Range(0, text.Length).Where(Function(k) _slots(k).Key).Select(Function(k) text(k)).ToArray())
            End If
            Dim literals As String = String.Concat(_slots.Where(Function(slot) Not slot.Key).Select(Function(slot) slot.Value))
            Return New String(text.Where(Function(ch) literals.IndexOf(ch) < 0).ToArray())
        End Function

        ''' <summary>True when every character of the value is allowed at its position (a value may stop short).</summary>
        Friend Function Accepts(value As String) As Boolean
            Dim inputs As String() = _slots.Where(Function(slot) slot.Key).Select(Function(slot) slot.Value).ToArray()
            Return value.Length <= inputs.Length AndAlso Enumerable.Range(0, value.Length).All(Function(k) inputs(k).IndexOf(value(k)) >= 0)
        End Function

        ''' <summary>The pattern as a MaskedTextBox mask: digits for digit positions, any character elsewhere.</summary>
        Friend Function EditMask() As String
            Return String.Concat(_slots.Select(Function(slot) If(Not slot.Key, "\" & slot.Value, If(slot.Value.All(AddressOf Char.IsDigit), "0", "&"))))
        End Function
    End Class
End Namespace
