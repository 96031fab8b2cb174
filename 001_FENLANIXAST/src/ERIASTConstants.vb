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
    Public Shared Function ByteCutString(value As String, byteLength As Integer) As String
        Return Nothing
    End Function
    Public Shared Function GetMultilineText(value As String, maxLines As Integer, lineByteLength As Integer, ByRef lineCount As Integer) As String
        Return Nothing
    End Function
    ''' <summary>温熱環境の地域区分(値は区分の番号)</summary>
    Public Enum ThermalAreaTypeKeys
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
