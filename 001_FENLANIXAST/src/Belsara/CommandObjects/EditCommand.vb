Imports FENLANIX.AST
Imports Belsara.ElTabelle

Namespace Global.Belsara.CommandObjects

''' <summary>
''' 編集のコマンド（アクティブなページのシートに対する操作）
''' </summary>
Public Class EditCommand
    Inherits Command

    ''' <summary>
    ''' Each kind maps one-to-one to an EditManager method in Click.
    ''' </summary>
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

    ''' <summary>
    ''' アクティブなページのシートに対して実行します（シートがなければ何もしません）。
    ''' </summary>
    Public Overrides Sub Click()
        ' The active sheet is looked up again on each Click, so the command follows whichever page
        ' is active at that moment.
        Dim sheet As GrapeCity.Win.ElTabelleSheet.Sheet = EditManager.GetActiveSheet(_root)
        If sheet Is Nothing Then
            Return
        End If
        ' Click does not consult Enabled. Disabling only happens on the ToolStrip items updated
        ' through RefreshToolStripItems.
        Select Case _kind
            Case Kinds.Cut : EditManager.Cut(sheet)
            Case Kinds.Copy : EditManager.Copy(sheet)
            Case Kinds.Paste : EditManager.Paste(sheet)
            Case Kinds.InsertRow : EditManager.InsertRow(sheet)
            Case Kinds.InsertRowPaste : EditManager.InsertRowPaste(sheet)
            Case Kinds.Clear : EditManager.Clear(sheet)
            Case Kinds.Delete : EditManager.Delete(sheet)
            Case Kinds.EditCell : EditManager.EditCell(sheet)
            Case Kinds.SelectAll : EditManager.SelectAll(sheet)
        End Select
    End Sub

    ''' <summary>
    ''' アクティブなページにシートがあり、その選択でこの編集ができるか
    ''' </summary>
    Public Overrides ReadOnly Property Enabled As Boolean
        Get
            Dim sheet As GrapeCity.Win.ElTabelleSheet.Sheet = EditManager.GetActiveSheet(_root)
            If sheet Is Nothing Then
                Return False
            End If
            Select Case _kind
                Case Kinds.Cut, Kinds.Clear : Return EditManager.CanClear(sheet)
                Case Kinds.Paste : Return EditManager.CanPaste(sheet)
                Case Kinds.InsertRow : Return EditManager.CanInsertRow(sheet)
                Case Kinds.InsertRowPaste : Return EditManager.CanInsertRowPaste(sheet)
                Case Kinds.Delete : Return EditManager.CanDelete(sheet)
                Case Kinds.EditCell : Return EditManager.CanEditCell(sheet)
                ' Copy and SelectAll reach this branch and are enabled whenever a sheet exists.
                Case Else : Return True
            End Select
        End Get
    End Property

End Class

End Namespace
