Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' メニュー・ツールバー・メニューボタンから実行するコマンドの基底クラス
''' </summary>
Public Class Command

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

    Public Shared Sub RefreshToolStripItems(ByVal items As List(Of ToolStripItem))
    End Sub

    Public Shared Function GetToolStripItems(ByVal form As Form) As List(Of ToolStripItem)
        Return New List(Of ToolStripItem)
    End Function

End Class

End Namespace
