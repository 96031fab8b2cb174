Imports Belsara.DocumentObjects

''' <summary>
''' 住戸構成図（階と住戸）です。
''' </summary>
Public Class DiagramRoot

    Public Sub New(document As Document)
        Me.Document = document
    End Sub

    Public ReadOnly Property Document As Document
    Public ReadOnly Property Rooms As New DiagramRoomCollection()
    Public ReadOnly Property Floors As New DiagramFloorCollection()

    Friend Sub Clear()
        ' Empties both lists but keeps the same collection objects, so references held elsewhere
        ' see the cleared state.
        Me.Rooms.Clear()
        Me.Floors.Clear()
    End Sub
End Class
