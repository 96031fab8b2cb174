Imports Belsara.BaseCollections

''' <summary>
''' 住戸構成図の階の一覧です（下の階から順）。
''' </summary>
Public Class DiagramFloorCollection
    Inherits ObjectCollectionBase(Of DiagramFloor)

    ''' <summary>
    ''' Appends at the end, so floors must be added from the lowest upward to keep the bottom-to-top
    ''' order.
    ''' </summary>
    Public Function Add(text As String) As DiagramFloor
        Dim floor As New DiagramFloor With {.Text = text}
        Me._items.Add(floor)
        Return floor
    End Function

    ''' <summary>
    ''' Friend, so only code in this assembly can empty the list.
    ''' </summary>
    Friend Sub Clear()
        Me._items.Clear()
    End Sub
End Class
