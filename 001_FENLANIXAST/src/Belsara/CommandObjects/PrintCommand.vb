Imports FENLANIX.AST
Imports Belsara.DocumentObjects
Imports Belsara.PrintDocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' 印刷のコマンド: 物件の帳票(書くデータのあるもの)から印刷するものを選んで印刷します。
''' </summary>
Public Class PrintCommand
    Inherits Command

    Public Sub New(ByVal root As Root)
        MyBase.New(root)
    End Sub

    Public Overrides ReadOnly Property Enabled As Boolean
        Get
            Return _root.ActiveDocument IsNot Nothing
        End Get
    End Property

    Public Overrides Sub Click()
        Dim document As Document = _root.ActiveDocument
        ' All three books are built from the same document on every click. This order is the order
        ' shown in the list.
        Dim books As New List(Of PrintDocumentBase) From {New PrintDocumentOfUnit(document), New PrintDocumentOfApplication(document), New PrintDocumentOfLongTerm(document)}
        ' Removing empty books before filling the list makes list indices line up with indices
        ' into books. If none remain, the list is empty and OK prints nothing.
        books.RemoveAll(Function(book) book.Sheets.Count = 0)

        Using f As New Form With {.Text = "印刷", .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False,
                                  .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(320, 180)}
            Dim list As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
            For Each book As PrintDocumentBase In books
                ' Every book starts checked.
                list.Items.Add(book.Name, True)
            Next
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
            Dim cancelButton As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Height = 25}
            Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Height = 25}
            ' With RightToLeft flow, the first control added (Cancel) sits rightmost and OK sits
            ' to its left.
            buttons.Controls.AddRange({cancelButton, okButton})
            f.Controls.AddRange({list, buttons})
            f.AcceptButton = okButton
            f.CancelButton = cancelButton
            ' Cancel or closing the form prints nothing.
            If f.ShowDialog(_root.MainWindow) <> DialogResult.OK Then
                Return
            End If
            Try
                ' CheckedIndices index into books because of the earlier removal. An exception
                ' stops the remaining books and shows one message.
                For Each index As Integer In list.CheckedIndices
                    books(index).Print()
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

End Class

End Namespace
