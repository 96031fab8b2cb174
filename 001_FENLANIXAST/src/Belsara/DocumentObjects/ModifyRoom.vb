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

Public Class ModifyRoom
    Public Property Status As ModifyRoomStatusKeys
    Public Property ConnectedDiagramRoom As DiagramRoom
    Public Property PreviousRoom As DiagramRoom
    Public Property CurrentRoom As DiagramRoom
    Public Property DeliveryNumber_High As String
    Public Property DeliveryNumber_Low As String
    Public ReadOnly Property ModifyItems As List(Of WorkPageKeys)
        Get
            Return Nothing
        End Get
    End Property
    Public Sub Import(source As ModifyRoom)
    End Sub
End Class

End Namespace
