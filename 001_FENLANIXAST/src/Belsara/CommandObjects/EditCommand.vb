Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' 編集のコマンド（アクティブなページのシートに対する操作）
''' </summary>
Public Class EditCommand
    Inherits Command

    Public Enum Kinds
        Cut
        Copy
        Paste
        InsertRow
        InsertRowPaste
        Clear
        Delete
        EditCell
        SelectAll
    End Enum

    Private _kind As Kinds

    Public Sub New(ByVal root As Root, ByVal kind As Kinds)
        MyBase.New(root)
        _kind = kind
    End Sub

    Public Overrides Sub Click()
    End Sub

End Class

End Namespace
