Imports System.IO
Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' ファイル操作のコマンド（新規作成・参照して新規作成・開く・閉じる・保存・名前を付けて保存・終了）
''' </summary>
Public Class DocumentCommand
    Inherits Command

    ''' <summary>
    ''' Kinds selects both the Enabled rule and the Click branch. Commands caches one instance per
    ''' kind.
    ''' </summary>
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

    ''' <summary>
    ''' 閉じる・保存は物件ファイルを開いているときだけ。評価済みの物件ファイルは上書き保存できません。
    ''' </summary>
    Public Overrides ReadOnly Property Enabled As Boolean
        Get
            ' Close and SaveAs need only an active document, and Save also needs Evaluated to be
            ' False. NewDocument, BrowsNew, Open and ExitProgram are always enabled.
            Select Case _kind
                Case Kinds.Close, Kinds.SaveAs
                    Return _root.ActiveDocument IsNot Nothing
                Case Kinds.Save
                    Return _root.ActiveDocument IsNot Nothing AndAlso Not _root.ActiveDocument.Properties.Evaluated
                Case Else
                    Return True
            End Select
        End Get
    End Property

    Public Overrides Sub Click()
        Dim filePath As String
        Select Case _kind
            Case Kinds.NewDocument
                ' An empty path with True opens a new, unnamed document.
                _root.MainWindow.OpenDocument("", True)
            Case Kinds.BrowsNew, Kinds.Open
                Using dialog As New OpenFileDialog()
                    dialog.Filter = FileFilter
                    dialog.InitialDirectory = _root.AppConfig.CurrentFolderPath
                    ' Cancelling leaves everything unchanged. The folder is read from the config
                    ' here, but the chosen folder is not written back on this path.
                    If dialog.ShowDialog(_root.MainWindow) <> DialogResult.OK Then
                        Return
                    End If
                    filePath = dialog.FileName
                End Using
                '参照して新規作成は、選んだファイルのデータで名前のない新しい物件を作ります。
                _root.MainWindow.OpenDocument(filePath, _kind = Kinds.BrowsNew)
            Case Kinds.Close
                _root.MainWindow.CloseDocument()
            Case Kinds.Save, Kinds.SaveAs
                SaveDocument(_kind = Kinds.SaveAs)
            Case Kinds.ExitProgram
                _root.MainWindow.Close()
        End Select
    End Sub

    Private ReadOnly Property FileFilter As String
        Get
            ' The extension appears twice: once in the label text and once in the *.ext pattern.
            Return String.Format("物件ファイル(*.{0})|*.{0}", Document.DefaultFileExtension)
        End Get
    End Property

    ''' <summary>
    ''' アクティブな物件を保存します。名前のない物件・読み取り専用の物件・名前を付けて保存では保存先を尋ねます。
    ''' </summary>
    Private Sub SaveDocument(ByVal saveAs As Boolean)
        Dim doc As Document = _root.ActiveDocument
        Dim filePath As String = doc.FilePath
        ' The dialog is shown for Save As, for a document with no path yet, or for a read-only
        ' file. Otherwise the document is saved to its existing path without asking.
        If saveAs OrElse String.IsNullOrEmpty(doc.FilePath) OrElse doc.FileReadOnly Then
            Using dialog As New SaveFileDialog()
                dialog.Filter = FileFilter
                dialog.InitialDirectory = _root.AppConfig.CurrentFolderPath
                ' Suggests the document's Text as the file name.
                dialog.FileName = doc.Text
                If dialog.ShowDialog(_root.MainWindow) <> DialogResult.OK Then
                    Return
                End If
                filePath = dialog.FileName
            End Using
        End If
        Try
            ' On failure an error is shown and the method returns before the folder and history
            ' updates. A failed save leaves both as they were.
            doc.Save(filePath)
        Catch ex As Exception
            MessageBox.Show("保存できませんでした。" & vbCrLf & filePath & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        ' Uses doc.FilePath as it stands after Save, not the local filePath variable.
        _root.AppConfig.CurrentFolderPath = Path.GetDirectoryName(doc.FilePath)
        _root.Documents.AddFileAccessHistry(doc.FilePath)
    End Sub

End Class

End Namespace
