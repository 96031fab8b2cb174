' Two print-sheet classes fill a virtual Excel sheet from the document's stored application data.
' The first renders the liquefaction attachment section by section. A tri-state info value is read
' as an integer, cast to LiquefyInfoKeys and shown as a row of "■"/"□" boxes; boolean flags become
' single boxes; free text is copied straight in, with CRLF turned into LF for remarks. The second
' renders a power-of-attorney sheet whose name depends on an index and whose applicant block is
' read from keys at fixed offsets from a start key given at construction. Both keep the parent
' book passed to the constructor, return it through BookBase, write the header and footer first,
' and return True.
Imports FENLANIX.AST
Imports Belsara.DocumentObjects
Imports Belsara.PrintDocumentObjects.PrintSheetBase
Imports Belsara.VirtualExcel

Namespace Global.Belsara.PrintDocumentObjects

#Region " 申請書（液状化） @@@ "

    ''' <summary>液状化の申請書シート情報クラス</summary>
    <Serializable()> _
    Public Class PrintSheetOfApplicationLiquefaction

        Inherits PrintSheetBase

        ' 親帳票リンク取得用変数定義（Overrideで定義）
        Private _parentBookObject As PrintDocumentBase

        ''' <summary>新規液状化の申請書シートオブジェクト</summary>
        ''' <param name="printDocument">シートが所属するBookオブジェクト</param>
        ''' <param name="pageNumber">シートのページ番号構成クラス</param>
        Public Sub New(ByVal printDocument As PrintDocumentBase, ByVal pageNumber As PageNumber)
            ' The base constructor runs first, then the same document object is kept locally so
            ' the BookBase override can hand it back without asking the base class.
            MyBase.New(printDocument, pageNumber)
            _parentBookObject = printDocument
        End Sub

        ''' <summary>新規液状化の申請書シートオブジェクト</summary>
        ''' <param name="printDocument">シートが所属するBookオブジェクト</param>
        ''' <param name="pageNumber">シートのページ番号構成クラス</param>
        Public Sub New(ByVal printDocument As PrintDocumentExportBase, ByVal pageNumber As PageNumber)
            ' This overload takes the export document type but stores it in the same
            ' PrintDocumentBase-typed field, so BookBase returns it as a PrintDocumentBase
            ' whichever constructor was used.
            MyBase.New(printDocument, pageNumber)
            _parentBookObject = printDocument
        End Sub

        ' 親帳票取得プロパティ（Overrideで実装）
        Public Overrides ReadOnly Property BookBase() As PrintDocumentBase
            Get
                ' Returns the book captured by whichever constructor ran; nothing else in this
                ' class assigns the field.
                Return _parentBookObject
            End Get
        End Property

        ''' <summary>シート名称</summary>
        Public Overrides ReadOnly Property SheetName() As String
            Get
                ' The name is fixed, so every instance of this sheet reports the same name, unlike
                ' the attorney sheet, whose name is built per instance.
                Return "申出書（別添）"
            End Get
        End Property

        ''' <summary>セルキー定義</summary>
        Private Enum CellKeys

            広域_マップ_情報あり = 10000
            広域_マップ_情報なし = 10001
            広域_マップ_情報不明 = 10002
            広域_マップ_表記事項 = 10003
            広域_マップ_資料あり = 10004
            広域_マップ_資料なし = 10005
            広域_マップ_備考出典 = 10006
            広域_履歴_情報あり = 10010
            広域_履歴_情報なし = 10011
            広域_履歴_情報不明 = 10012
            広域_履歴_履歴あり = 10013
            広域_履歴_履歴なし = 10014
            広域_履歴_資料あり = 10015
            広域_履歴_資料なし = 10016
            広域_履歴_備考出典 = 10017
            広域_地形_情報あり = 10020
            広域_地形_情報なし = 10021
            広域_地形_情報不明 = 10022
            広域_地形_地形名称 = 10023
            広域_地形_資料あり = 10024
            広域_地形_資料なし = 10025
            広域_地形_備考出典 = 10026
            広域_土地利用_情報あり = 10030
            広域_土地利用_情報なし = 10031
            広域_土地利用_情報不明 = 10032
            広域_土地利用_水田 = 10033
            広域_土地利用_池沼_河川_港湾_運河_堀 = 10034
            広域_土地利用_海 = 10035
            広域_土地利用_その他 = 10036
            広域_土地利用_その他内容 = 10037
            広域_土地利用_資料あり = 10038
            広域_土地利用_資料なし = 10039
            広域_土地利用_備考出典 = 10040
            個別_地盤調査_情報あり = 10050
            個別_地盤調査_情報なし = 10051
            個別_地盤調査_情報不明 = 10052
            個別_地盤調査_調査方法 = 10053
            個別_地盤調査_調査仕様 = 10054
            個別_地盤調査_試料あり = 10055
            個別_地盤調査_試料なし = 10056
            個別_地盤調査_備考 = 10057
            個別_地盤調査_資料あり = 10058
            個別_地盤調査_資料なし = 10059
            個別_地下水位_情報あり = 10060
            個別_地下水位_情報なし = 10061
            個別_地下水位_情報不明 = 10062
            個別_地下水位_地下水位 = 10063
            個別_地下水位_測定方法 = 10064
            個別_地下水位_備考 = 10065
            個別_地下水位_資料あり = 10066
            個別_地下水位_資料なし = 10067
            個別_関連指標_情報あり = 10070
            個別_関連指標_情報なし = 10071
            個別_関連指標_指標備考 = 10072
            個別_関連指標_資料あり = 10073
            個別_関連指標_資料なし = 10074

            個別_宅地造成_情報あり = 10080
            個別_宅地造成_情報なし = 10081
            個別_宅地造成_情報不明 = 10082
            個別_宅地造成_図面あり = 10083
            個別_宅地造成_図面なし = 10084
            個別_宅地造成_備考 = 10085
            個別_宅地造成_資料あり = 10086
            個別_宅地造成_資料なし = 10087
            個別_地盤工事_情報あり = 10090
            個別_地盤工事_情報なし = 10091
            個別_地盤工事_情報不明 = 10092
            個別_地盤工事_工法分類 = 10093
            個別_地盤工事_工法名称 = 10094
            個別_地盤工事_施工時期 = 10095
            個別_地盤工事_工事内容 = 10096
            個別_地盤工事_報告書あり = 10097
            個別_地盤工事_報告書なし = 10098
            個別_地盤工事_備考 = 10099
            個別_その他工事_情報あり = 10100
            個別_その他工事_情報なし = 10101
            個別_その他工事_情報不明 = 10102
            個別_その他工事_工法分類 = 10103
            個別_その他工事_工法名称 = 10104
            個別_その他工事_施工時期 = 10105
            個別_その他工事_工事内容 = 10106
            個別_その他工事_報告書あり = 10107
            個別_その他工事_報告書なし = 10108
            個別_その他工事_備考 = 10109
            項ハ_基礎工事_情報あり = 10110
            項ハ_基礎工事_情報なし = 10111
            項ハ_基礎工事_情報未定 = 10112
            項ハ_基礎工事_工法分類 = 10113
            項ハ_基礎工事_工法名称 = 10114
            項ハ_基礎工事_施工時期 = 10115
            項ハ_基礎工事_工事内容 = 10116
            項ハ_基礎工事_備考 = 10117

            全体_備考 = 10200

            個別_地盤工事_資料あり = 10300
            個別_地盤工事_資料なし = 10301
            個別_その他工事_資料あり = 10302
            個別_その他工事_資料なし = 10303

            項ハ_基礎工事_資料あり = 10304
            項ハ_基礎工事_資料なし = 10305

        End Enum

        ''' <summary>シートにデータを書き込む</summary>
        ''' <param name="exSheet">印字対象のVirtualExcelシートオブジェクト</param>
        ''' <returns>True:書き込み終了時</returns>
        ''' <remarks></remarks>
        Public Overrides Function UpdateVirtualExcelSheet(ByVal exSheet As Belsara.VirtualExcel.ExcelSheet) As Boolean

            ' ヘッダー／フッター書き込み
            HeaderFooterWrite(exSheet)

            ' Every value on this sheet comes from this one liquefaction data object; each section
            ' below reads its own keys from it and writes them to the matching CellKeys cells.
            Dim applicationLiquefaction = _document.ApplicationLiquefaction

            ' These two variables are reused by every section. Each one is reassigned from the
            ' data object right before use, so no value carries over from an earlier section.
            Dim BoolValue As Boolean
            Dim LiquefyValue As LiquefyInfoKeys
            BoolValue = False

            '-----------------------------
            ' 広域
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' CType to an enum does not check the range. A stored integer that matches none of
            ' 情報あり, 情報なし or 情報不明 passes through unchanged, and all three boxes below come out "□".
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.広域_液状化マップ_情報), LiquefyInfoKeys)
            ' Each of the three cells gets "■" only when the value equals its member. For example,
            ' a stored 情報なし yields □ ■ □, so at most one box is filled.
            exSheet.SetValue(CellKeys.広域_マップ_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.広域_マップ_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.広域_マップ_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            ' Short text fields are copied exactly as stored; only the remark/source fields below
            ' get the line-break conversion.
            exSheet.SetValue(CellKeys.広域_マップ_表記事項, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_液状化マップ_表記事項))
            ' Replace turns each CRLF pair into a single LF, so a multi-line remark reaches the
            ' cell with one LF per line break.
            exSheet.SetValue(CellKeys.広域_マップ_備考出典, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_液状化マップ_備考出典).Replace(vbCrLf, vbLf))

            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.広域_液状化履歴_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.広域_履歴_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.広域_履歴_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.広域_履歴_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            BoolValue = False
            ' The "has history" and "no history" flags are read as two separate booleans. Nothing
            ' here makes them exclusive, so both boxes, or neither, can be filled.
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.広域_液状化履歴_履歴あり)
            exSheet.SetValue(CellKeys.広域_履歴_履歴あり, If(BoolValue, "■", "□"))
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.広域_液状化履歴_履歴なし)
            exSheet.SetValue(CellKeys.広域_履歴_履歴なし, If(BoolValue, "■", "□"))

            ' Same CRLF-to-LF conversion as the map remark, applied to the history remark/source
            ' text.
            exSheet.SetValue(CellKeys.広域_履歴_備考出典, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_液状化履歴_備考出典).Replace(vbCrLf, vbLf))

            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Landform classification follows the same tri-state pattern: one integer value drives
            ' three boxes.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.広域_地形分類_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.広域_地形_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.広域_地形_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.広域_地形_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            ' The landform name is written unconverted; only the remark/source on the next line
            ' has its line breaks normalised.
            exSheet.SetValue(CellKeys.広域_地形_地形名称, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_地形分類_地形名称))
            exSheet.SetValue(CellKeys.広域_地形_備考出典, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_地形分類_備考出典).Replace(vbCrLf, vbLf))

            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Land-use status drives its own three boxes. The former-use flags that follow are
            ' independent of this value and are written regardless of it.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.広域_土地利用_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.広域_土地利用_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.広域_土地利用_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.広域_土地利用_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            ' 水田旧利用
            BoolValue = False
            ' Each former-use option (paddy, ponds and waterways, sea, other) is its own boolean,
            ' so any combination of boxes can be filled.
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.広域_土地利用_旧利用_水田)
            exSheet.SetValue(CellKeys.広域_土地利用_水田, If(BoolValue, "■", "□"))

            ' 池沼,河川,港湾,運河,堀等旧利用
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.広域_土地利用_旧利用_池沼)
            exSheet.SetValue(CellKeys.広域_土地利用_池沼_河川_港湾_運河_堀, If(BoolValue, "■", "□"))

            ' 海旧利用
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.広域_土地利用_旧利用_海)
            exSheet.SetValue(CellKeys.広域_土地利用_海, If(BoolValue, "■", "□"))

            ' その他旧利用
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.広域_土地利用_旧利用_その他)
            ' BoolValue still holds the "other" flag after this line, and the If below relies on
            ' it to decide whether the detail text is written.
            exSheet.SetValue(CellKeys.広域_土地利用_その他, If(BoolValue, "■", "□"))
            ' その他内容
            If BoolValue Then
                ' The detail text is written only when "other" is checked. When it is not, the
                ' cell is left with whatever the sheet already held, so stored text for an
                ' unchecked option never prints.
                exSheet.SetValue(CellKeys.広域_土地利用_その他内容, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_土地利用_旧その他内容))
            End If

            ' Land-use remark/source, with CRLF converted to LF like the other remarks.
            exSheet.SetValue(CellKeys.広域_土地利用_備考出典, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.広域_土地利用_備考出典).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 地盤調査
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Ground survey section: tri-state info value, then method and specification text,
            ' sample flags and a remark.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.個別_地盤調査_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.個別_地盤調査_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.個別_地盤調査_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.個別_地盤調査_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            exSheet.SetValue(CellKeys.個別_地盤調査_調査方法, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤調査_調査方法))
            exSheet.SetValue(CellKeys.個別_地盤調査_調査仕様, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤調査_調査仕様))

            BoolValue = False
            ' The sample-present and sample-absent flags are independent booleans and are written
            ' separately, with no exclusivity check.
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_地盤調査_試料あり)
            exSheet.SetValue(CellKeys.個別_地盤調査_試料あり, If(BoolValue, "■", "□"))
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_地盤調査_試料なし)
            exSheet.SetValue(CellKeys.個別_地盤調査_試料なし, If(BoolValue, "■", "□"))

            ' The survey remark is the only field in this section that gets the line-break
            ' conversion.
            exSheet.SetValue(CellKeys.個別_地盤調査_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤調査_備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 地下水位
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Groundwater level section: the three info boxes, then level and measurement method
            ' as plain text and a converted remark.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.個別_地下水位_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.個別_地下水位_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.個別_地下水位_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.個別_地下水位_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            ' The groundwater level is copied as text exactly as stored; no numeric parsing or
            ' formatting happens here.
            exSheet.SetValue(CellKeys.個別_地下水位_地下水位, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地下水位_地下水位))
            exSheet.SetValue(CellKeys.個別_地下水位_測定方法, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地下水位_測定方法))
            exSheet.SetValue(CellKeys.個別_地下水位_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地下水位_備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 関連指標
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' The related-index section writes only two info boxes. A stored 情報不明 therefore leaves
            ' both cells "□", because there is no cell for it.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.個別_地盤調査指標_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.個別_関連指標_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.個別_関連指標_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            ' The index remark is converted CRLF to LF before writing.
            exSheet.SetValue(CellKeys.個別_関連指標_指標備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤調査指標_指標備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 宅地造成履歴
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Residential land development history: three info boxes, then two independent drawing
            ' flags and a remark.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.個別_宅地造成_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.個別_宅地造成_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.個別_宅地造成_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.個別_宅地造成_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            BoolValue = False
            ' The drawing-present and drawing-absent flags are read separately; both, one or
            ' neither can be "■".
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_宅地造成_図面あり)
            exSheet.SetValue(CellKeys.個別_宅地造成_図面あり, If(BoolValue, "■", "□"))
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_宅地造成_図面なし)
            exSheet.SetValue(CellKeys.個別_宅地造成_図面なし, If(BoolValue, "■", "□"))

            ' The development remark is converted CRLF to LF like the other remarks.
            exSheet.SetValue(CellKeys.個別_宅地造成_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_宅地造成_備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 地盤工事
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Ground works section: three info boxes, four text fields, two report flags and a
            ' remark.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.個別_地盤工事_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.個別_地盤工事_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.個別_地盤工事_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            ' Method class, method name, construction period and work content are copied without
            ' line-break conversion, so any CRLF in them reaches the cell unchanged.
            exSheet.SetValue(CellKeys.個別_地盤工事_工法分類, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_工法分類))
            exSheet.SetValue(CellKeys.個別_地盤工事_工法名称, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_工法名称))
            exSheet.SetValue(CellKeys.個別_地盤工事_施工時期, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_施工時期))
            exSheet.SetValue(CellKeys.個別_地盤工事_工事内容, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_工事内容))
            BoolValue = False
            ' The report-present and report-absent flags are independent booleans, each mapped to
            ' its own box.
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_報告書あり)
            exSheet.SetValue(CellKeys.個別_地盤工事_報告書あり, If(BoolValue, "■", "□"))
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_報告書なし)
            exSheet.SetValue(CellKeys.個別_地盤工事_報告書なし, If(BoolValue, "■", "□"))
            ' Only the ground works remark is passed through Replace before writing.
            exSheet.SetValue(CellKeys.個別_地盤工事_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_地盤工事_備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' その他工事
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' Other works repeat the ground works layout exactly, with their own document keys and
            ' cells.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.個別_その他工事_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.個別_その他工事_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.個別_その他工事_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            exSheet.SetValue(CellKeys.個別_その他工事_情報不明, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            exSheet.SetValue(CellKeys.個別_その他工事_工法分類, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_その他工事_工法分類))
            exSheet.SetValue(CellKeys.個別_その他工事_工法名称, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_その他工事_工法名称))
            exSheet.SetValue(CellKeys.個別_その他工事_施工時期, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_その他工事_施工時期))
            exSheet.SetValue(CellKeys.個別_その他工事_工事内容, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_その他工事_工事内容))
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_その他工事_報告書あり)
            exSheet.SetValue(CellKeys.個別_その他工事_報告書あり, If(BoolValue, "■", "□"))
            BoolValue = False
            BoolValue = applicationLiquefaction.GetBoolValue(DocumentApplicationLiquefactionKeys.個別_その他工事_報告書なし)
            exSheet.SetValue(CellKeys.個別_その他工事_報告書なし, If(BoolValue, "■", "□"))
            ' Other works remark, converted CRLF to LF.
            exSheet.SetValue(CellKeys.個別_その他工事_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.個別_その他工事_備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 基礎工事
            '-----------------------------
            LiquefyValue = LiquefyInfoKeys.None ' 液状化情報番号の初期化
            ' The foundation section reads keys without the 個別_ prefix and writes to the 項ハ_
            ' cells. It has no report flags, unlike the two works sections above.
            LiquefyValue = CType(applicationLiquefaction.GetIntValue(DocumentApplicationLiquefactionKeys.基礎工事_情報), LiquefyInfoKeys)
            exSheet.SetValue(CellKeys.項ハ_基礎工事_情報あり, If(LiquefyValue = LiquefyInfoKeys.情報あり, "■", "□"))
            exSheet.SetValue(CellKeys.項ハ_基礎工事_情報なし, If(LiquefyValue = LiquefyInfoKeys.情報なし, "■", "□"))
            ' The stored 情報不明 value is shown in the cell named 情報未定; this is the only section
            ' where the third box has a different name.
            exSheet.SetValue(CellKeys.項ハ_基礎工事_情報未定, If(LiquefyValue = LiquefyInfoKeys.情報不明, "■", "□"))

            ' Foundation method class, name, period and content are copied as stored; only the
            ' remark below is converted.
            exSheet.SetValue(CellKeys.項ハ_基礎工事_工法分類, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.基礎工事_工法分類))
            exSheet.SetValue(CellKeys.項ハ_基礎工事_工法名称, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.基礎工事_工法名称))
            exSheet.SetValue(CellKeys.項ハ_基礎工事_施工時期, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.基礎工事_施工時期))
            exSheet.SetValue(CellKeys.項ハ_基礎工事_工事内容, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.基礎工事_工事内容))
            ' Foundation remark, with CRLF turned into LF before writing.
            exSheet.SetValue(CellKeys.項ハ_基礎工事_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.基礎工事_備考).Replace(vbCrLf, vbLf))

            '-----------------------------
            ' 全体
            '-----------------------------
            exSheet.SetValue(CellKeys.全体_備考, applicationLiquefaction.GetValue(DocumentApplicationLiquefactionKeys.全体_備考).Replace(vbCrLf, vbLf))

            ' The method has no failure path of its own and returns True once every cell has been
            ' written.
            Return True

        End Function

    End Class

#End Region

#Region " 委任状（液状化） @@@ "

    ''' <summary>液状化の委任状シート情報クラス</summary>
    <Serializable()> _
    Public Class PrintSheetOfApplicationNewAttorney
        Inherits PrintSheetBase

        ' 親帳票リンク取得用変数定義（Overrideで定義）
        Private _parentBookObject As PrintDocumentBase

        ''' <summary>
        ''' Base key for the applicant block. The write method reads company, name and address at
        ''' fixed offsets (+1, +3, +5 to +8) from it, so those summary keys must keep that spacing
        ''' relative to the key passed in.
        ''' </summary>
        Private _startDocumentKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.None
        ''' <summary>
        ''' Built once in the constructor from the attorney index and returned unchanged by
        ''' SheetName.
        ''' </summary>
        Private _sheetName As String = ""

        ''' <summary>
        ''' _text1 and _text2 are the two wording lines the write method places in the 委任状文言1_1 and
        ''' 委任状文言1_2 cells.
        ''' </summary>
        Private ReadOnly _text1 As String = "　私は下記の者を代理人と定め、日本ＥＲＩ株式会社に対する申請に関する手続き"
        Private ReadOnly _text2 As String = "及び交付される文書の受領の権限を委任します。"

        Private ReadOnly _text2_1 As String = "　また、建築基準法第６条の２の規定に基づく確認、同法第18条第４項の規定に基づ"
        Private ReadOnly _text2_2 As String = "く計画通知、同法第７条の２及び同法第18条第23項の規定に基づく完了検査及び仮使"
        Private ReadOnly _text2_3 As String = "用認定を日本ERI株式会社へ申請する場合であって、かつ、当該住宅性能評価の結果"
        Private ReadOnly _text2_4 As String = "を活用するときは、同社が指定確認検査機関業務において住宅性能評価書の写し及び"
        Private ReadOnly _text2_5 As String = "住宅性能評価に要した図書および書類を利用することにあらかじめ同意します。"

        Private ReadOnly _replaceText As String = "日本ＥＲＩ株式会社"

        ''' <summary>液状化の委任状シートオブジェクト</summary>
        ''' <param name="printDocument">印刷ドキュメント情報（セッションオブジェクト）</param>
        ''' <param name="pageNumber">印刷ページ定義</param>
        ''' <param name="startKey">作成者情報の開始キー</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal printDocument As PrintDocumentBase, ByVal pageNumber As PrintSheetBase.PageNumber, ByVal attorneyIndex As Integer, ByVal startKey As DocumentApplicationSummaryKeys)
            ' The base constructor runs first; the fields below are set after it, so they are not
            ' yet set while the base constructor is running.
            MyBase.New(printDocument, pageNumber)

            ' 親シート定義プロパティ初期化（Overrideで定義）
            Me._parentBookObject = printDocument

            ' Index 0 gives the plain name; any other index adds it in parentheses. For example,
            ' index 2 gives "委任状(2)", so several attorney sheets in one book get different names.
            If attorneyIndex = 0 Then
                Me._sheetName = "委任状"
            Else
                Me._sheetName = "委任状(" & attorneyIndex.ToString & ")"
            End If
            ' Kept for UpdateVirtualExcelSheet, which adds offsets to it to find the applicant's
            ' fields.
            Me._startDocumentKey = startKey

        End Sub

        ' 親帳票取得プロパティ（Overrideで実装）
        Public Overrides ReadOnly Property BookBase() As PrintDocumentBase
            Get
                ' Returns the book captured in the constructor.
                Return Me._parentBookObject
            End Get
        End Property

        ' シート名称
        Public Overrides ReadOnly Property SheetName() As String
            Get
                ' Returns the name built from the attorney index in the constructor.
                Return Me._sheetName
            End Get
        End Property

        ''' <summary>
        ''' The values are cell keys that exSheet resolves to positions. The write method also asks
        ''' exSheet for the row and column of 地名番地2 through these keys.
        ''' </summary>
        Private Enum CellKeys
            委任状文言1_1 = 100
            委任状文言1_2 = 101

            代理者 = 1000
            代理者会社名 = 1001
            設計 = 1010
            変更設計 = 1011
            建設 = 1012
            変更建設 = 1013
            物件名1 = 1020
            物件名2 = 1021
            地名番地1 = 1030
            地名番地2 = 1031
            作成日_年 = 1040
            作成日_月 = 1041
            作成日_日 = 1042
            住所1 = 1050
            住所2 = 1051
            会社名 = 1060
            氏名 = 1061
        End Enum

        ''' <summary>シートにデータを書き込む</summary>
        ''' <param name="exSheet">印字対象のVirtualExcelシートオブジェクト</param>
        ''' <returns>True:書き込み終了時</returns>
        ''' <remarks></remarks>
        Public Overrides Function UpdateVirtualExcelSheet(ByVal exSheet As Belsara.VirtualExcel.ExcelSheet) As Boolean

            ' ヘッダー／フッター書き込み
            HeaderFooterWrite(exSheet)

            ' Scratch strings for the concatenated location and address lines.
            Dim value1 As String
            Dim value2 As String
            Dim value3 As String

            ' Agent, checkbox, date and applicant values come from the summary object; location
            ' parts come from the building object.
            Dim applicationSummary = _document.ApplicationSummary
            Dim building = _document.ApplicationBuilding

            ' Writes only the first two wording fields; the other wording strings declared above
            ' are not written by this method.
            exSheet.SetValue(CellKeys.委任状文言1_1, Me._text1)
            exSheet.SetValue(CellKeys.委任状文言1_2, Me._text2)

            ' Agent name and agent company come from fixed summary keys, not from the start-key
            ' offsets used for the applicant.
            exSheet.SetValue(CellKeys.代理者, applicationSummary.GetValue(DocumentApplicationSummaryKeys.代理者氏名))
            exSheet.SetValue(CellKeys.代理者会社名, applicationSummary.GetValue(DocumentApplicationSummaryKeys.代理者会社名))

            Dim mode = Me._document.Properties.ProjectFileMode
            ' All four boxes are reset to "□" first, so the checks below only need to write "■"
            ' when a flag applies.
            exSheet.SetValue(CellKeys.設計, "□")
            exSheet.SetValue(CellKeys.変更設計, "□")
            exSheet.SetValue(CellKeys.建設, "□")
            exSheet.SetValue(CellKeys.変更建設, "□")

            ' The design box defaults to "■" when its key is missing from the dictionary. The
            ' other three stay "□" when their keys are missing. A stored False leaves any of the
            ' four "□".
            If Me._document.ApplicationSummary.DataDictionary.ContainsKey(DocumentApplicationSummaryKeys.委任設計住宅性能評価) Then
                If Me._document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.委任設計住宅性能評価) Then
                    exSheet.SetValue(CellKeys.設計, "■")
                End If
            Else
                exSheet.SetValue(CellKeys.設計, "■")
            End If
            ' The changed-design box is filled only when its key exists and its boolean is True.
            If Me._document.ApplicationSummary.DataDictionary.ContainsKey(DocumentApplicationSummaryKeys.委任変更設計住宅性能評価) Then
                If Me._document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.委任変更設計住宅性能評価) Then
                    exSheet.SetValue(CellKeys.変更設計, "■")
                End If
            End If
            ' The construction box follows the same rule: key present and True gives "■".
            If Me._document.ApplicationSummary.DataDictionary.ContainsKey(DocumentApplicationSummaryKeys.委任建築住宅性能評価) Then
                If Me._document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.委任建築住宅性能評価) Then
                    exSheet.SetValue(CellKeys.建設, "■")
                End If
            End If
            ' The changed-construction box follows the same rule: key present and True gives "■".
            If Me._document.ApplicationSummary.DataDictionary.ContainsKey(DocumentApplicationSummaryKeys.委任変更建築住宅性能評価) Then
                If Me._document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.委任変更建築住宅性能評価) Then
                    exSheet.SetValue(CellKeys.変更建設, "■")
                End If
            End If

            ' The subject name from the document properties goes into the first name cell; the
            ' second name cell is not written here.
            exSheet.SetValue(CellKeys.物件名1, Me._document.Properties.SubjectName)

            value1 = ""
            ' Prefecture, city and town parts are joined with no separator, in that order, to form
            ' the first location line.
            value1 &= building.GetValue(DocumentApplicationBuildingKeys.地名都道府県)
            value1 &= building.GetValue(DocumentApplicationBuildingKeys.地名市区郡)
            value1 &= building.GetValue(DocumentApplicationBuildingKeys.地名区町村)
            ' ByteCutString limits the joined location text to 60, as the helper measures it,
            ' before it is written.
            value1 = FENLANIX.AST.ERIASTConstants.ByteCutString(value1, 60)
            exSheet.SetValue(CellKeys.地名番地1, value1)

            ' The lot/number part is handled on its own so it can wrap over several lines in a
            ' separate cell.
            value1 = building.GetValue(DocumentApplicationBuildingKeys.地名番地)
            Dim lineCount As Integer = 0
            ' GetMultilineText receives 4 and 60 and sets lineCount by reference. When lineCount
            ' comes back 0, the cell is not written and its row height stays unchanged.
            value1 = FENLANIX.AST.ERIASTConstants.GetMultilineText(value1, 4, 60, lineCount)
            If lineCount > 0 Then
                ' Pos is addressed one lower than GetCol/GetRow in both axes, hence the -1 on each
                ' coordinate.
                With exSheet.XlBook.Pos(exSheet.GetCol(CellKeys.地名番地2) - 1, exSheet.GetRow(CellKeys.地名番地2) - 1)
                    ' The row grows by 13.5 per line; for example, 3 lines give a height of 40.5.
                    .RowHeight = (15 - 1.5) * lineCount
                End With
                ' The value is written after the height is set, to the same cell whose row was
                ' just resized.
                exSheet.SetValue(CellKeys.地名番地2, value1)
            End If

            ' The date cells are touched only when the key exists; otherwise they keep whatever
            ' the sheet already holds.
            If Me._document.ApplicationSummary.DataDictionary.ContainsKey(DocumentApplicationSummaryKeys.委任状入力年月日) Then
                Dim val = Me._document.ApplicationSummary.GetValue(DocumentApplicationSummaryKeys.委任状入力年月日)
                Dim date1 As Date = Nothing
                ' An empty or unparsable string leaves all three date cells untouched.
                ' Date.TryParse reads the text using the current culture's date formats.
                If val.Length > 0 AndAlso Date.TryParse(val, date1) Then
                    ' Year, month and day are written as numbers, split across three cells.
                    exSheet.SetValue(CellKeys.作成日_年, date1.Year)
                    exSheet.SetValue(CellKeys.作成日_月, date1.Month)
                    exSheet.SetValue(CellKeys.作成日_日, date1.Day)
                End If
            End If

            value2 = ""
            ' Enum plus integer gives the key the offset past the start key; offsets 5, 6 and 7
            ' are joined with no separator to form the first address line.
            value2 &= applicationSummary.GetValue(Me._startDocumentKey + 5)
            value2 &= applicationSummary.GetValue(Me._startDocumentKey + 6)
            value2 &= applicationSummary.GetValue(Me._startDocumentKey + 7)
            exSheet.SetValue(CellKeys.住所1, value2)

            ' Offset 8 supplies the second address line on its own.
            value3 = applicationSummary.GetValue(Me._startDocumentKey + 8)
            exSheet.SetValue(CellKeys.住所2, value3)

            ' Offset 1 from the start key supplies the company name.
            exSheet.SetValue(CellKeys.会社名, applicationSummary.GetValue(Me._startDocumentKey + 1))

            ' Offset 3 supplies the personal name; offsets 2 and 4 are not read by this sheet.
            exSheet.SetValue(CellKeys.氏名, applicationSummary.GetValue(Me._startDocumentKey + 3))

            ' Like the liquefaction sheet, this always reports completion with True.
            Return True

        End Function

    End Class

#End Region

End Namespace
