Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Class DocumentBase
    Public ReadOnly Property DataDictionary As Dictionary(Of Integer, String)
        Get
            Return Nothing
        End Get
    End Property
    Public Function GetValue(key As Integer) As String
        Return Nothing
    End Function
    Public Function TryGetValue(key As Integer, ByRef value As String) As Boolean
        Return Nothing
    End Function
    Public Function GetIntValue(key As Integer) As Integer
        Return Nothing
    End Function
    Public Function GetBoolValue(key As Integer) As Boolean
        Return Nothing
    End Function
    Public Sub SetValue(key As Integer, value As String)
    End Sub
    Public Sub Clear()
    End Sub
    Public Function GetDataKey(index As Integer, key As Integer, Optional level As Integer = 0) As Integer
        Return Nothing
    End Function
    Public Sub Import(source As DocumentBase)
    End Sub
End Class

End Namespace
