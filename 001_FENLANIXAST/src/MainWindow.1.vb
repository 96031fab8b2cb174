Imports Belsara.DocumentObjects

Partial Public Class MainWindow

    ''' <summary>
    ''' 物件ファイルを開くか（isNew = False）、新しい物件を作ります（isNew = True。filePath があれば、そのファイルの
    ''' データで名前のない物件を作ります：参照して新規作成）。いまの物件は変更の保存を確認してから閉じます。
    ''' ファイルを開けなかったときはそのことを表示して新しい物件にし、False を返します。
    ''' </summary>
    Public Function OpenDocument(ByVal filePath As String, ByVal isNew As Boolean) As Boolean
        If Not CloseDocument() Then
            Return False
        End If

        Dim doc As Document = _documents.Add()
        Dim result As Boolean = True
        If filePath.Length > 0 Then
            Try
                doc.Open(filePath)
                If isNew Then
                    doc.UnLockDocumentFile()
                    doc.FilePath = ""
                Else
                    _root.AppConfig.CurrentFolderPath = IO.Path.GetDirectoryName(filePath)
                    _documents.AddFileAccessHistry(filePath)
                End If
            Catch ex As Exception
                MessageBox.Show("物件ファイルを開けませんでした。新しい物件を作成します。" & vbCrLf & filePath & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                doc.Close(False)
                doc = _documents.Add()
                result = False
            End Try
        End If
        _documents.ActiveItem = doc
        Return result
    End Function

    ''' <summary>
    ''' アクティブな物件を、変更の保存を確認してから閉じます。キャンセルしたときは False。
    ''' </summary>
    Public Function CloseDocument() As Boolean
        If Not DocumentCloseValidation() Then
            Return False
        End If
        If _documents.ActiveItem IsNot Nothing Then
            _documents.ActiveItem.UnLockDocumentFile()
            _documents.ActiveItem.Close(False)
            _documents.ActiveItem = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' 物件を閉じてよいか。保存していない変更があれば保存するか尋ね、「はい」なら保存します。
    ''' キャンセルしたとき、保存しなかったときは False。評価済みの物件は保存しないので尋ねません。
    ''' </summary>
    Private Function DocumentCloseValidation() As Boolean
        Dim doc As Document = _documents.ActiveItem
        If doc Is Nothing OrElse Not doc.Modified OrElse doc.Properties.Evaluated Then
            Return True
        End If
        Select Case MessageBox.Show(doc.Text & " への変更を保存しますか?", Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                _root.Commands.Save.Click()
                Return Not doc.Modified
            Case DialogResult.No
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Sub RefreshModifyModeButtonState()
    End Sub

    ''' <summary>
    ''' ファイルメニューの二つの区切りの間に、最近使ったファイルを並べます。クリックするとそのファイルを開きます。
    ''' </summary>
    Private Sub RefreshDocumentFileAccessHistrys()
        Dim items As ToolStripItemCollection = filesMenuItem.DropDownItems
        Do While items.IndexOf(accessHistryEndSeparator) - items.IndexOf(accessHistryStartSeparator) > 1
            items.RemoveAt(items.IndexOf(accessHistryStartSeparator) + 1)
        Loop
        Dim histrys As List(Of String) = _documents.FileAccessHistrys
        For i As Integer = 0 To histrys.Count - 1
            Dim item As New ToolStripMenuItem("&" & (i + 1) & " " & histrys(i))
            item.Tag = histrys(i)
            AddHandler item.Click, AddressOf fileAccessHistryMenuItem_Click
            items.Insert(items.IndexOf(accessHistryEndSeparator), item)
        Next
        accessHistryEndSeparator.Visible = histrys.Count > 0
    End Sub

    Private Sub fileAccessHistryMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenDocument(CStr(DirectCast(sender, ToolStripItem).Tag), False)
    End Sub

    ''' <summary>
    ''' 追加されただけの物件はまだアクティブではないので、表示は ActiveItemChanged で更新します。
    ''' </summary>
    Private Sub documents_ItemAdded(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub documents_FileAccessHistryChanged(ByVal sender As Object, ByVal e As EventArgs)
        RefreshDocumentFileAccessHistrys()
    End Sub

    ''' <summary>
    ''' アクティブな物件が替わったら、メインメニューの表示をその物件に合わせます。
    ''' </summary>
    Private Sub documents_ActiveItemChanged(ByVal sender As Object, ByVal e As EventArgs)
        RefreshTitle()
        RefreshProjectInformation()
        RefreshMainWindowState()
        RefreshMenuButtonBackColor()
        RefreshToolStripItems()
    End Sub

    Private _toolStripItemStates As String

    ''' <summary>
    ''' 編集コマンドはアクティブなページのシートの選択とフォーカスで実行できるかが変わるので、入力の合間に
    ''' コマンドの状態を確かめ、変わっていればツールバーとメニューを更新します。
    ''' </summary>
    Private Sub MainWindow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        AddHandler Application.Idle, AddressOf application_Idle
    End Sub

    Private Sub application_Idle(ByVal sender As Object, ByVal e As EventArgs)
        If _closed OrElse Me.IsDisposed Then
            RemoveHandler Application.Idle, AddressOf application_Idle
            Return
        End If
        Dim states As String = String.Concat(toolStripItems.Select(Function(item) If(TypeOf item.Tag Is Belsara.CommandObjects.Command AndAlso DirectCast(item.Tag, Belsara.CommandObjects.Command).Enabled, "1", "0")))
        If states <> _toolStripItemStates Then
            _toolStripItemStates = states
            RefreshToolStripItems()
        End If
    End Sub

    Public Enum MonitorFlags
        MONITOR_DEFAULTTONULL = 0
        MONITOR_DEFAULTTOPRIMARY = 1
        MONITOR_DEFAULTTONEAREST = 2
    End Enum

End Class
