Imports Belsara.DocumentObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 帳票(ブック)の1シートの基本クラス。雛形の仮想シートへの書き込みと、Excel でのページ設定を受け持ちます。
    ''' </summary>
    <Serializable()>
    Public MustInherit Class PrintSheetBase

        ''' <summary>評価員入力欄のチェックのセルキー(使うシートの雛形に置きます)</summary>
        Private Const AssessorsInputCheckCellKey As Integer = 0

        ''' <summary>帳票の物件ドキュメント</summary>
        Protected _document As Document
        ''' <summary>
        ''' Fixed at construction. HeaderFooterWrite puts it in the footer, so the sheet keeps the
        ''' number the book gave it when the sheet was added.
        ''' </summary>
        Private ReadOnly _pageNumber As PageNumber

        ''' <param name="printDocument">シートが所属する帳票</param>
        ''' <param name="pageNumber">シートのページ番号</param>
        Public Sub New(ByVal printDocument As PrintDocumentBase, ByVal pageNumber As PageNumber)
            ' The document is taken from the book when the sheet is built. PrintDocumentBase's
            ' constructor sets it before derived constructors add their sheets.
            _document = printDocument.Document
            _pageNumber = pageNumber
        End Sub

        ''' <summary>所属する帳票</summary>
        Public MustOverride ReadOnly Property BookBase As PrintDocumentBase

        ''' <summary>シート名(ブックのシートの名前。既定では雛形名にもなります)</summary>
        Public MustOverride ReadOnly Property SheetName As String

        ''' <summary>雛形の仮想シートにデータを書き込みます。</summary>
        Public MustOverride Function UpdateVirtualExcelSheet(ByVal exSheet As ExcelSheet) As Boolean

        ''' <summary>Excel で開いたシートのページ設定をします(用紙サイズは帳票のもの)。</summary>
        Public Overridable Sub UpdateWorkSheet(ByVal workSheet As WorkSheet)
            ' An override that does not call this base method leaves the paper size unset.
            SetPaperSize(workSheet, BookBase.PaperSizeName)
        End Sub

        ''' <summary>ヘッダー(右)に照合ID、フッター(中央)に「シートのページ番号-シート内のページ」を書きます。</summary>
        Protected Sub HeaderFooterWrite(ByVal exSheet As ExcelSheet)
            ' A missing SubmissionCode becomes an empty right header instead of a null value.
            exSheet.XlBook.Header("", "", If(_document.Properties.SubmissionCode, ""))
            ' &P is Excel's current-page code. For example, the third page of sheet 2 shows "2-3".
            exSheet.XlBook.Footer("", _pageNumber.Number & "-&P", "")
        End Sub

        ''' <summary>現在のページの評価員入力欄のチェックボックスを書きます。</summary>
        Protected Sub SetAssessorsInputCheck(ByVal exSheet As ExcelSheet, ByVal isChecked As Boolean)
            ' Writes at cell key 0 on the current page, so after AddPage the mark goes onto the
            ' repeated page. A template without key 0 gets nothing.
            exSheet.SetValue(AssessorsInputCheckCellKey, If(isChecked, "■", "□"))
        End Sub

        ''' <summary>用紙サイズ(A4 または A3)を設定します。</summary>
        Protected Sub SetPaperSize(ByVal workSheet As WorkSheet, ByVal paperSizeName As String)
            ' Excel の用紙サイズ番号: xlPaperA3 = 8, xlPaperA4 = 9
            workSheet.PageSetup().PaperSize = If(paperSizeName = "A3", 8, 9)
        End Sub

        ''' <summary>
        ''' シートのページ番号(帳票の中で何枚目のシートか。フッターに書きます)
        ''' </summary>
        <Serializable()>
        Public Class PageNumber
            Public Sub New(ByVal number As Integer)
                Me.Number = number
            End Sub

            Public ReadOnly Property Number As Integer
        End Class

    End Class

End Namespace
