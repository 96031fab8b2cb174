' Stand-in for Excel's Workbooks collection (see Application.vb).

Namespace Excel

    ''' <summary>
    ''' 開いているブックの一覧
    ''' </summary>
    Public Class Workbooks
        Private ReadOnly _items As New List(Of Workbook)

        ''' <summary>xlsx ファイルを開きます。</summary>
        Public Function Open(fileName As String) As Workbook
            Dim book As New Workbook(Me, fileName)
            _items.Add(book)
            Return book
        End Function

        Friend Sub Remove(book As Workbook)
            _items.Remove(book)
        End Sub

        Friend Sub CloseAll()
            For Each book In _items.ToArray()
                ' Unsaved changes are dropped without asking, unlike Excel, whose Quit asks
                ' whether to save them.
                book.Close(False)
            Next
        End Sub
    End Class

End Namespace
