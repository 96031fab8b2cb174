Imports Belsara.DocumentObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 帳票(ブック)の基本クラス。シートを雛形の仮想シートに書き込んで xlsx ファイルにし、Excel で印刷します。
    ''' </summary>
    Public MustInherit Class PrintDocumentBase
        Private ReadOnly _document As Document
        ''' <summary>帳票のシート(ブックのシートの順)</summary>
        Protected ReadOnly _sheets As New List(Of PrintSheetBase)

        Protected Sub New(ByVal document As Document)
            _document = document
        End Sub

        ''' <summary>物件のドキュメント</summary>
        Public ReadOnly Property Document As Document
            Get
                Return _document
            End Get
        End Property

        ''' <summary>帳票名(印刷・出力の選択に表示し、ファイル名にします)</summary>
        Public MustOverride ReadOnly Property Name As String

        ''' <summary>用紙サイズ</summary>
        Public Overridable ReadOnly Property PaperSizeName As String
            Get
                Return "A4"
            End Get
        End Property

        ''' <summary>帳票のシート。物件に書くデータがなければ空です。</summary>
        Public ReadOnly Property Sheets As List(Of PrintSheetBase)
            Get
                Return _sheets
            End Get
        End Property

        ''' <summary>シートの雛形名: シート名(委任状は番号付きの名前でも「委任状」)</summary>
        Private Shared Function GetTemplateName(ByVal sheet As PrintSheetBase) As String
            Return If(TypeOf sheet Is PrintSheetOfApplicationNewAttorney, "委任状", sheet.SheetName)
        End Function

        ''' <summary>各シートを雛形の仮想シートに書き込み、xlsx ファイルに保存します。</summary>
        Public Sub WriteBook(ByVal fileName As String)
            Dim xlBook As New ExcelCreator.XlsxCreator()
            ' The book is created with as many sheets as _sheets holds, in list order.
            xlBook.CreateBook(fileName, _sheets.Count)
            For i As Integer = 0 To _sheets.Count - 1
                ' The sheet must be selected before it is named and written, because ExcelSheet
                ' writes to the book's currently selected sheet. This keeps each sheet's data on
                ' its own sheet.
                xlBook.SheetNo = i
                xlBook.SheetName = _sheets(i).SheetName
                _sheets(i).UpdateVirtualExcelSheet(New ExcelSheet(xlBook, GetTemplateName(_sheets(i))))
            Next
            ' CloseBook(True) completes the file only after every sheet has been written.
            xlBook.CloseBook(True)
        End Sub

        ''' <summary>作業用ファイルに書き込み、Excel で開いて各シートのページ設定をしてから印刷します。</summary>
        Public Sub Print()
            ' The book is written to a temporary file registered with the root's TemporaryFiles.
            ' It is then opened through late-bound Excel automation.
            Dim fileName As String = _document.Root.TemporaryFiles.Add("xlsx").FullPath
            WriteBook(fileName)
            Dim excel As Object = CreateObject("Excel.Application")
            Try
                Dim book As Object = excel.Workbooks.Open(fileName)
                For Each sheet As PrintSheetBase In _sheets
                    ' Each worksheet is found by the SheetName that WriteBook gave it, so every
                    ' sheet's page setup lands on the matching worksheet.
                    sheet.UpdateWorkSheet(New WorkSheet(book.Worksheets(sheet.SheetName)))
                Next
                ' The book is closed without saving, so page-setup changes never reach the
                ' temporary file.
                book.PrintOut()
                book.Close(False)
            Finally
                ' Quit is in Finally, so Excel is told to exit even when opening, page setup or
                ' printing throws.
                excel.Quit()
            End Try
        End Sub

    End Class

End Namespace
