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

Public Class DiagramRoot
    Public ReadOnly Property Document As Document
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Rooms As DiagramRoomCollection
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Floors As DiagramFloorCollection
        Get
            Return Nothing
        End Get
    End Property
End Class
