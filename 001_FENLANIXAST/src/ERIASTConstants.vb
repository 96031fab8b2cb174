''' <summary>
''' プログラム共通の定数と関数
''' </summary>
Public Class ERIASTConstants
    ''' <summary>入力できないセルの背景色</summary>
    Public Shared ReadOnly LockedCellColor As Color = Color.FromArgb(224, 224, 224)
    ''' <summary>等級グループチェックボックスの項目の間隔</summary>
    Public Const RankGroupComboBoxItemSpace As Integer = 5
    ''' <summary>等級グループチェックボックスの１列の最大幅</summary>
    Public Const RankGroupComboBoxMaximumSpan As Integer = 80
    ''' <summary>
    ''' 文字列を Shift_JIS のバイト数で byteLength 以内に切り詰めます(全角文字は2バイト、文字の途中では切りません)。
    ''' </summary>
    Public Shared Function ByteCutString(value As String, byteLength As Integer) As String
        If value Is Nothing Then
            Return ""
        End If
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Dim length As Integer = value.Length
        ' Removes one character at a time from the end until the byte count fits. For example,
        ' "あいう" (6 bytes) with byteLength 5 loses one character and gives "あい" (4 bytes).
        Do While sjis.GetByteCount(value.Substring(0, length)) > byteLength
            length -= 1
        Loop
        Return value.Substring(0, length)
    End Function

    ''' <summary>
    ''' 文字列を1行 lineByteLength バイト(Shift_JIS)以内の行に折り返し、改行(LF)でつないで返します。
    ''' 元の改行も行の区切りです。maxLines を超える行は捨てます。lineCount に行数を返します(空文字は0行)。
    ''' </summary>
    Public Shared Function GetMultilineText(value As String, maxLines As Integer, lineByteLength As Integer, ByRef lineCount As Integer) As String
        Dim lines As New List(Of String)
        If Not String.IsNullOrEmpty(value) Then
            For Each paragraph As String In value.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
                Do
                    ' Each pass takes what fits and continues with the rest. An empty paragraph
                    ' still adds one empty line, so blank lines are kept.
                    Dim line As String = ByteCutString(paragraph, lineByteLength)
                    lines.Add(line)
                    paragraph = paragraph.Substring(line.Length)
                Loop While paragraph.Length > 0
            Next
        End If
        ' The cut comes after wrapping, so maxLines counts wrapped lines and not source
        ' paragraphs.
        If lines.Count > maxLines Then
            lines.RemoveRange(maxLines, lines.Count - maxLines)
        End If
        lineCount = lines.Count
        ' Lines are joined with LF only, even when the input used CRLF.
        Return String.Join(vbLf, lines)
    End Function
    ''' <summary>温熱環境の地域区分(値は区分の番号)</summary>
    Public Enum ThermalAreaTypeKeys
        ''' <summary>
        ''' None (0) means no region is chosen; every other member equals its region number.
        ''' </summary>
        [None] = 0
        地域1 = 1
        地域2 = 2
        地域3 = 3
        地域4 = 4
        地域5 = 5
        地域6 = 6
        地域7 = 7
        地域8 = 8
    End Enum
End Class
