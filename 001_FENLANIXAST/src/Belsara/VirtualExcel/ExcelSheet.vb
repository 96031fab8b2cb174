Imports System.Text.RegularExpressions

Namespace Global.Belsara.VirtualExcel

    ''' <summary>
    ''' 帳票の雛形に従って、セルキーの位置へ値を書き込むシート(書き込み先は ExcelCreator のブックの選択中のシート)。
    ''' 雛形はプログラムと一緒に配布する PrintTemplates\雛形名.txt で、1行に「セルキー[Tab]セル位置(A1形式)[Tab]名前」、
    ''' 同じ並びのページを繰り返すシートは「PageRows[Tab]1ページの行数」を書きます。# で始まる行は注釈です。
    ''' </summary>
    Public Class ExcelSheet
        Private ReadOnly _xlBook As ExcelCreator.XlsxCreator
        ''' <summary>
        ''' Cell key to a point where X is the 1-based column and Y is the 1-based row, both on the
        ''' first page.
        ''' </summary>
        Private ReadOnly _cells As New Dictionary(Of Integer, Point)
        ''' <summary>
        ''' Stays 0 when the template has no PageRows line. All pages then map onto the first page's
        ''' rows.
        ''' </summary>
        Private _pageRows As Integer
        ''' <summary>
        ''' Zero-based current page. AddPage advances it, and SetValue shifts rows by PageRows times
        ''' this value.
        ''' </summary>
        Private _pageIndex As Integer

        ''' <param name="xlBook">書き込むブック(書き込むシートを選択しておきます)</param>
        ''' <param name="templateName">雛形名</param>
        Public Sub New(ByVal xlBook As ExcelCreator.XlsxCreator, ByVal templateName As String)
            _xlBook = xlBook
            ' The template is read from PrintTemplates under the application's base directory. A
            ' missing file makes the constructor throw.
            For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrintTemplates", templateName & ".txt"))
                Dim fields() As String = line.Split(ControlChars.Tab)
                ' Comment lines and lines without a second tab-separated field are skipped. Any
                ' third field, such as the name, is not used.
                If line.StartsWith("#") OrElse fields.Length < 2 Then
                    Continue For
                End If
                If fields(0) = "PageRows" Then
                    _pageRows = CInt(fields(1))
                Else
                    ' The address must be upper-case letters followed by digits, as in "AB12".
                    Dim address As Match = Regex.Match(fields(1), "^([A-Z]+)([0-9]+)$")
                    Dim column As Integer = 0
                    For Each c As Char In address.Groups(1).Value
                        ' Letters are read in base 26 with A as 1. For example, AB gives 1*26 + 2
                        ' = 28, so "AB12" becomes column 28, row 12.
                        column = column * 26 + AscW(c) - AscW("A"c) + 1
                    Next
                    ' Dictionary.Add throws on a duplicate cell key. An address that fails the
                    ' pattern leaves the row text empty, and CInt then throws.
                    _cells.Add(CInt(fields(0)), New Point(column, CInt(address.Groups(2).Value)))
                End If
            Next
        End Sub

        ''' <summary>セルキーのセル(現在のページ)に値を書き込みます。</summary>
        Public Sub SetValue(ByVal cellKey As Integer, ByVal value As Object)
            SetValue(cellKey, 0, 0, value)
        End Sub

        ''' <summary>
        ''' セルキーのセルから rowOffset 行・columnOffset 列ずらしたセル(現在のページ)に値を書き込みます。
        ''' 雛形にないセルキーには書き込みません(雛形の版によってない欄があります)。
        ''' </summary>
        Public Sub SetValue(ByVal cellKey As Integer, ByVal rowOffset As Integer, ByVal columnOffset As Integer, ByVal value As Object)
            ' Keys missing from the template are skipped without error, so a caller can write
            ' fields that a template lacks.
            If _cells.ContainsKey(cellKey) Then
                ' For example, a key on row 10 with PageRows 50, on the third page (_pageIndex 2),
                ' with rowOffset 1, lands on row 10 + 100 + 1 = 111.
                SetValueByAddress(GetRow(cellKey) + _pageRows * _pageIndex + rowOffset, GetCol(cellKey) + columnOffset, value)
            End If
        End Sub

        ''' <summary>行・列番号(1から、シートの先頭からの位置)のセルに値を書き込みます。</summary>
        Public Sub SetValueByAddress(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            ' Pos takes a zero-based column and then a row, hence the minus one on each.
            _xlBook.Pos(column - 1, row - 1).Value = value
        End Sub

        ''' <summary>セルキーのセルの行番号(1から、1ページ目)</summary>
        Public Function GetRow(ByVal cellKey As Integer) As Integer
            ' Unlike SetValue, this throws for a key that is not in the template.
            Return _cells(cellKey).Y
        End Function

        ''' <summary>セルキーのセルの列番号(1から)</summary>
        Public Function GetCol(ByVal cellKey As Integer) As Integer
            Return _cells(cellKey).X
        End Function

        ''' <summary>1ページの行数</summary>
        Public ReadOnly Property PageRows As Integer
            Get
                Return _pageRows
            End Get
        End Property

        ''' <summary>改ページして次のページ(雛形の並びを PageRows 行下に繰り返す)を現在のページにします。</summary>
        Public Sub AddPage()
            _pageIndex += 1
            ' The break is placed at zero-based row PageRows times the page index, which is the
            ' new page's first row. For example, with 50 rows, page 1 breaks before row 51.
            _xlBook.Pos(0, _pageRows * _pageIndex).Break = True
        End Sub

        ''' <summary>書き込み先のブック</summary>
        Public ReadOnly Property XlBook As ExcelCreator.XlsxCreator
            Get
                Return _xlBook
            End Get
        End Property
    End Class

End Namespace
