Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' ファイル操作のコマンド（新規作成・開く・閉じる・保存・終了）
''' </summary>
Public Class DocumentCommand
    Inherits Command

    Public Enum Kinds
        NewDocument
        BrowsNew
        Open
        Close
        Save
        SaveAs
        ExitProgram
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
