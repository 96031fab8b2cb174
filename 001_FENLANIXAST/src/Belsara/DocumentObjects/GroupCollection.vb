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

Public Class GroupCollection
    Implements IEnumerable(Of Group)
    Public ReadOnly Property Count As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Function Add() As Group
        Return Nothing
    End Function
    Public Sub Remove(key As Integer)
    End Sub
    Public Sub Clear()
    End Sub
    Public Function GetEnumerator() As IEnumerator(Of Group) Implements IEnumerable(Of Group).GetEnumerator
        Return Nothing
    End Function
    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Nothing
    End Function
End Class

End Namespace
