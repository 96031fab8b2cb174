' Stand-in for an Excel workbook (see Application.vb). Printing is a device: PrintOut writes the workbook
' it would print, page setup included, as .xlsx into the folder named by PRINTER_DIR (the temp folder when
' that is unset).
Imports ClosedXML.Excel

Namespace Excel

    ''' <summary>
    ''' 開いたブック
    ''' </summary>
    Public Class Workbook
        Private ReadOnly _owner As Workbooks
        Private ReadOnly _fileName As String
        Private _book As XLWorkbook

        Friend Sub New(owner As Workbooks, fileName As String)
            _owner = owner
            _fileName = fileName
            _book = New XLWorkbook(fileName)
        End Sub

        ''' <summary>名前で指定したシート</summary>
        Public Function Worksheets(name As String) As Worksheet
            Return New Worksheet(_book.Worksheet(name))
        End Function

        ''' <summary>ブックを印刷します。印刷した内容は PRINTER_DIR のフォルダーに xlsx で書かれます。</summary>
        Public Sub PrintOut()
            Dim folder As String = Environment.GetEnvironmentVariable("PRINTER_DIR")
            If String.IsNullOrEmpty(folder) Then
                folder = IO.Path.GetTempPath()
            End If
            IO.Directory.CreateDirectory(folder)
            _book.SaveAs(IO.Path.Combine(folder, IO.Path.GetFileName(_fileName)))
        End Sub

        ''' <summary>ブックを閉じます。saveChanges が True なら開いたファイルに保存します。</summary>
        Public Sub Close(saveChanges As Boolean)
            If saveChanges Then
                _book.SaveAs(_fileName)
            End If
            _book.Dispose()
            _owner.Remove(Me)
        End Sub
    End Class

End Namespace
