Imports FENLANIX.AST
Imports Belsara.PrintDocumentObjects

Namespace Global.Belsara.DialogObjects

    ''' <summary>
    ''' 建設申請書類の Excel 出力: 出力する帳票と出力先のフォルダーを選び、帳票ごとに xlsx ファイルを書き出します。
    ''' </summary>
    Public Class CreateApplicationDocumentDialog
        Inherits Belsara.DialogObjects.DialogBase

        ''' <summary>
        ''' Kept in step with the items of _bookList: each CheckedIndices entry from the list is
        ''' used as an index into this list, so both must hold the same books in the same order.
        ''' </summary>
        Private ReadOnly _books As New List(Of PrintDocumentExportBase)
        Private ReadOnly _bookList As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
        Private ReadOnly _folderTextBox As New TextBox With {.Width = 240}
        Private WithEvents _browseButton As New Button With {.Text = "参照...", .Height = 25}
        Private WithEvents _okButton As New Button With {.Text = "OK", .Height = 25}

        Public Sub New(ByVal root As Root)
            MyBase.New(root)
            Me.Text = "建設申請書類のExcel出力"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(400, 220)

            _books.Add(New PrintDocumentExportOfApplication(root.ActiveDocument))
            ' Books with no sheets are dropped before the list is filled, so they are never
            ' offered and the indexes of the two lists still match.
            _books.RemoveAll(Function(book) book.Sheets.Count = 0)
            For Each book As PrintDocumentExportBase In _books
                ' Every book starts checked.
                _bookList.Items.Add(book.Name, True)
            Next
            ' A saved document exports next to its own file by default. A new one, whose FilePath
            ' is "", uses the configured current folder instead.
            If root.ActiveDocument.FilePath.Length > 0 Then
                _folderTextBox.Text = IO.Path.GetDirectoryName(root.ActiveDocument.FilePath)
            Else
                _folderTextBox.Text = root.AppConfig.CurrentFolderPath
            End If

            Dim folderPanel As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34}
            folderPanel.Controls.AddRange({New Label With {.Text = "出力先", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, _folderTextBox, _browseButton})
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
            Dim cancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Height = 25}
            buttons.Controls.AddRange({cancel, _okButton})
            ' The Fill control is first in the collection, so it is docked last and takes the
            ' space left after the two bottom panels. The buttons panel, added last, ends up at
            ' the very bottom.
            Me.Controls.AddRange({_bookList, folderPanel, buttons})
            ' Enter runs _okButton_Click. Escape presses cancel, whose DialogResult closes the
            ' form.
            Me.AcceptButton = _okButton
            Me.CancelButton = cancel
        End Sub

        Private Sub _browseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _browseButton.Click
            ' Browsing starts from the folder now typed, and the text changes only when the user
            ' confirms a folder.
            Using dlg As New FolderBrowserDialog With {.SelectedPath = _folderTextBox.Text}
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    _folderTextBox.Text = dlg.SelectedPath
                End If
            End Using
        End Sub

        ''' <summary>選んだ帳票を出力先に書き出して閉じます。書けなければメッセージを出して閉じません。</summary>
        Private Sub _okButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _okButton.Click
            Try
                ' Exports the checked books in list order into the folder text as typed. If one
                ' book fails, the loop stops there, and books already written stay on disk.
                For Each index As Integer In _bookList.CheckedIndices
                    _books(index).Export(_folderTextBox.Text)
                Next
            Catch ex As Exception
                ' Returns without setting DialogResult, so the dialog stays open and the user can
                ' change the folder and try again.
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
            ' Because _okButton has no DialogResult of its own, the form closes only here, after
            ' every export has succeeded.
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
