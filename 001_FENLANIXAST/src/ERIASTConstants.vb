Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Public Class ERIASTConstants
    Public Shared ReadOnly LockedCellColor As Color
    Public Const RankGroupComboBoxItemSpace As Integer = 0
    Public Const RankGroupComboBoxMaximumSpan As Integer = 0
    Public Shared Function ByteCutString(value As String, byteLength As Integer) As String
        Return Nothing
    End Function
    Public Shared Function GetMultilineText(value As String, maxLines As Integer, lineByteLength As Integer, ByRef lineCount As Integer) As String
        Return Nothing
    End Function
    Public Enum ThermalAreaTypeKeys
        [None] = 0
    End Enum
End Class
