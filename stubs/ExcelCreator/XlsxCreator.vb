' Stand-in for the ExcelCreator xlsx file writer (ExcelCreator.XlsxCreator), written from its callers in this
' program (the virtual sheet and the print sheets); the workbook itself is made and saved by ClosedXML.
Imports ClosedXML.Excel

Namespace ExcelCreator

    ''' <summary>
    ''' 一冊のブックを作成し、選択中のシートのセルへ書き込んで保存します。
    ''' </summary>
    Public Class XlsxCreator
        Private _book As XLWorkbook
        Private _fileName As String

        ''' <summary>シート数 sheetCount の新しいブックを作ります。CloseBook で fileName に保存します。</summary>
        Public Sub CreateBook(fileName As String, sheetCount As Integer)
            _book = New XLWorkbook()
            _fileName = fileName
            For i As Integer = 1 To sheetCount
                _book.Worksheets.Add("Sheet" & i)
            Next
            SheetNo = 0
        End Sub

        ''' <summary>書き込み先のシート番号(0から)</summary>
        Public Property SheetNo As Integer

        Private ReadOnly Property Sheet As IXLWorksheet
            Get
                Return _book.Worksheet(SheetNo + 1)
            End Get
        End Property

        ''' <summary>選択中のシートの名前</summary>
        Public WriteOnly Property SheetName As String
            Set(value As String)
                Sheet.Name = value
            End Set
        End Property

        ''' <summary>列 x・行 y (どちらも0から)のセル</summary>
        Public Function Pos(x As Integer, y As Integer) As XlsxCellPos
            Return New XlsxCellPos(Sheet.Cell(y + 1, x + 1))
        End Function

        ''' <summary>印刷時のヘッダー(左・中央・右)。&amp;P などの Excel のコードが使えます。</summary>
        Public Sub Header(left As String, center As String, right As String)
            SetParts(Sheet.PageSetup.Header, left, center, right)
        End Sub

        ''' <summary>印刷時のフッター(左・中央・右)</summary>
        Public Sub Footer(left As String, center As String, right As String)
            SetParts(Sheet.PageSetup.Footer, left, center, right)
        End Sub

        Private Shared Sub SetParts(hf As IXLHeaderFooter, left As String, center As String, right As String)
            hf.Left.Clear()
            hf.Center.Clear()
            hf.Right.Clear()
            hf.Left.AddText(left)
            hf.Center.AddText(center)
            hf.Right.AddText(right)
        End Sub

        ''' <summary>ブックを閉じます。save が True なら CreateBook のファイル名で保存します。</summary>
        Public Sub CloseBook(save As Boolean)
            If save Then
                _book.SaveAs(_fileName)
            End If
            _book.Dispose()
            _book = Nothing
        End Sub
    End Class

End Namespace
