Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 変更設計の対象住戸です。PreviousRoom と ConnectedDiagramRoom は変更前の住戸構成図（BackupDiagramRoot）の住戸、
''' CurrentRoom は現在の住戸構成図の住戸、ModifyItems は設計内容を変更するページです。
''' </summary>
Public Class ModifyRoom
    Public Property Status As ModifyRoomStatusKeys
    ''' <summary>
    ''' Read from file against BackupDiagramRoot, like PreviousRoom.
    ''' </summary>
    Public Property ConnectedDiagramRoom As DiagramRoom
    Public Property PreviousRoom As DiagramRoom
    ''' <summary>
    ''' Nothing when the room is not in the current diagram. Quantity counts only entries where this
    ''' is set.
    ''' </summary>
    Public Property CurrentRoom As DiagramRoom
    ''' <summary>
    ''' Both delivery number parts start empty and are saved as attributes by ProjectFile.
    ''' </summary>
    Public Property DeliveryNumber_High As String = ""
    Public Property DeliveryNumber_Low As String = ""
    Public ReadOnly Property ModifyItems As New List(Of WorkPageKeys)

    ''' <summary>source の内容を写します。</summary>
    Public Sub Import(source As ModifyRoom)
        Me.Status = source.Status
        ' Room references are shared with source, not copied.
        Me.ConnectedDiagramRoom = source.ConnectedDiagramRoom
        Me.PreviousRoom = source.PreviousRoom
        Me.CurrentRoom = source.CurrentRoom
        Me.DeliveryNumber_High = source.DeliveryNumber_High
        Me.DeliveryNumber_Low = source.DeliveryNumber_Low
        ' Rebuilt in this instance's own list, so later edits to source's list do not reach it.
        Me.ModifyItems.Clear()
        Me.ModifyItems.AddRange(source.ModifyItems)
    End Sub
End Class

End Namespace
