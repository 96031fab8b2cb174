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

Public Class ModifyRoomCollection
    Public Sub New(document As Document)
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Quantity As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Function Add() As ModifyRoom
        Return Nothing
    End Function
    Public Sub Clear()
    End Sub
    Public Sub Sort()
    End Sub
    Public Function First() As ModifyRoom
        Return Nothing
    End Function
    Public Function Contains(key As AssessItemKeys, flag As Boolean) As Boolean
        Return Nothing
    End Function
    Public Function GetFirstValidWorkPageCommand(key As AssessItemKeys) As WorkPageCommand
        Return Nothing
    End Function
    Public Function TryCurrentRoomItem(room As DiagramRoom) As ModifyRoom
        Return Nothing
    End Function
    Public Function GetEnumerator() As IEnumerator(Of ModifyRoom)
        Return Nothing
    End Function
End Class

End Namespace
