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

Public Class DiagramRoomCollection
    Public Function ToOrderByTypeNameItems() As IEnumerable(Of DiagramRoom)
        Return Nothing
    End Function
    Public Function ToOrderItems() As IEnumerable(Of DiagramRoom)
        Return Nothing
    End Function
    Public ReadOnly Property Count As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Default Property Item(key As Integer) As DiagramRoom
        Get
            Return Nothing
        End Get
    End Property
    Public Function Contains(key As Integer) As Boolean
        Return Nothing
    End Function
    Public Function ToValidUnits() As DiagramRoom()
        Return Nothing
    End Function
    Public Function ToValidUnitsEx() As DiagramRoom()
        Return Nothing
    End Function
    Public ReadOnly Property ValidUnitAndEnabledCount As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator(Of DiagramRoom)
        Return Nothing
    End Function
End Class
