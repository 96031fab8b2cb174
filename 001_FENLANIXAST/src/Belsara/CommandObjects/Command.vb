Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' メニュー・ツールバー・メニューボタンから実行するコマンドの基底クラス
''' </summary>
Public Class Command

    ''' <summary>
    ''' Shared application object that derived commands use to reach the active document, main
    ''' window and configuration.
    ''' </summary>
    Protected _root As Root

    Public Sub New(ByVal root As Root)
        _root = root
    End Sub

    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    Public Overridable Sub Click()
    End Sub

    ''' <summary>
    ''' コンボボックスで項目が選択されたときに実行します。
    ''' </summary>
    Public Overridable Sub SelectedItem(ByVal item As Object)
    End Sub

    ''' <summary>
    ''' 実行できる状態か
    ''' </summary>
    Public Overridable ReadOnly Property Enabled As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Tag にコマンドを持つ項目を、そのコマンドが実行できるときだけ有効にします。
    ''' </summary>
    Public Shared Sub RefreshToolStripItems(ByVal items As List(Of ToolStripItem))
        ' Items whose Tag is Nothing or not a Command are left untouched and keep their current
        ' Enabled value.
        For Each item As ToolStripItem In items
            Dim com As Command = TryCast(item.Tag, Command)
            If com IsNot Nothing Then
                ' Enabled is computed on each read, so items reflect the state only as of the last
                ' call to this method.
                item.Enabled = com.Enabled
            End If
        Next
    End Sub

    ''' <summary>
    ''' フォームのメニューとツールバーのすべての項目（ドロップダウンの中の項目も含む）を取得します。
    ''' </summary>
    Public Shared Function GetToolStripItems(ByVal form As Form) As List(Of ToolStripItem)
        Dim items As New List(Of ToolStripItem)
        ' Walks the whole control tree of the form, so ToolStrips nested inside panels or other
        ' containers are found too.
        AddToolStripItems(form.Controls, items)
        Return items
    End Function

    Private Shared Sub AddToolStripItems(ByVal controls As Control.ControlCollection, ByVal items As List(Of ToolStripItem))
        For Each c As Control In controls
            If TypeOf c Is ToolStrip Then
                ' At a ToolStrip the walk switches from child controls to its Items. MenuStrip and
                ' StatusStrip derive from ToolStrip and are handled here as well.
                AddToolStripItems(DirectCast(c, ToolStrip).Items, items)
            Else
                AddToolStripItems(c.Controls, items)
            End If
        Next
    End Sub

    Private Shared Sub AddToolStripItems(ByVal source As ToolStripItemCollection, ByVal items As List(Of ToolStripItem))
        For Each item As ToolStripItem In source
            ' Each item is added before its drop-down children, giving depth-first order.
            ' Separators and plain items are included.
            items.Add(item)
            If TypeOf item Is ToolStripDropDownItem Then
                AddToolStripItems(DirectCast(item, ToolStripDropDownItem).DropDownItems, items)
            End If
        Next
    End Sub

End Class

End Namespace
