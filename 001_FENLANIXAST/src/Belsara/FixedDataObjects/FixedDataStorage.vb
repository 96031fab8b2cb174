Imports System.IO
Imports GrapeCity.Win.ElTabelleSheet

Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' プログラムと一緒に配布する固定データ(Data フォルダのテキストファイル)をシートに読み込んで保持する
''' </summary>
Public Class FixedDataStorage
    Implements IDisposable

    ''' <summary>
    ''' Nothing until first read, and again after Dispose.
    ''' </summary>
    Private _energySavingRegionSheet As Sheet = Nothing

    ''' <summary>
    ''' 省エネルギー基準の地域区分表(Data\EnergySavingRegion.txt)。１行が都道府県と地域区分の組で、
    ''' 列1 = 地域区分(Integer)、列2 = 都道府県。市区町村の区分は持たないため列0 は空。
    ''' </summary>
    Public ReadOnly Property EnergySavingRegionSheet As Sheet
        Get
            ' The file is read only on first access; later reads return the same sheet.
            If _energySavingRegionSheet Is Nothing Then
                _energySavingRegionSheet = New Sheet
                ' Three columns are enough: the loop writes only columns 1 and 2, and column 0
                ' stays empty.
                _energySavingRegionSheet.MaxColumns = 3
                ' The path starts from the application's base directory, not the current
                ' directory.
                Dim fileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "EnergySavingRegion.txt")
                For Each line As String In File.ReadAllLines(fileName, System.Text.Encoding.UTF8)
                    ' Blank lines and lines that start with "#" are skipped; a "#" after leading
                    ' spaces is not treated as a comment.
                    If line.Trim.Length = 0 OrElse line.StartsWith("#") Then Continue For
                    ' Each other line needs a tab before its second field, or fields(1) throws.
                    Dim fields As String() = line.Split(ControlChars.Tab)
                    ' A second field of "4,5" yields two rows, one per region, each with the
                    ' line's trimmed first field. A non-numeric region makes CInt throw.
                    For Each region As String In fields(1).Split(","c)
                        ' The sheet grows one row at a time, so rows follow file order.
                        Dim row As Integer = _energySavingRegionSheet.MaxRows
                        _energySavingRegionSheet.MaxRows = row + 1
                        _energySavingRegionSheet(1, row).Value = CInt(region)
                        _energySavingRegionSheet(2, row).Text = fields(0).Trim
                    Next
                Next
            End If
            Return _energySavingRegionSheet
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the field means the next EnergySavingRegionSheet read loads the file again.
        If _energySavingRegionSheet IsNot Nothing Then _energySavingRegionSheet.Dispose()
        _energySavingRegionSheet = Nothing
    End Sub

End Class

End Namespace
