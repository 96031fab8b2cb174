' Fills a one-page printed form for wooden buildings. It reports which template sheet name to use,
' sets page-fit options on the real worksheet, and writes ■/□ marks and text into a virtual sheet
' at positions named by the private CellKeys values. UpdateVirtualExcelSheet drives the fill: it
' writes the header and footer first, then either the name/address fields, the deterioration block
' and the earthquake block, or the deterioration block alone, depending on construction type. Each
' block reads stored flags from the document and forces dependent boxes to □ when their parent box
' is off. SheetName and the earthquake block both test the same TimingOfApplication threshold,
' After260401.
Option Strict Off
Option Explicit On 

Imports FENLANIX.AST
Imports GrapeCity.Win
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.FixedDataObjects
Imports S = Belsara.DocumentObjects
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

#If EXCELVERSION >= 2007 Then
#End If

Namespace Global.Belsara.PrintDocumentObjects
    ''' <summary>
    ''' 構造図書の第一面（木造）を担当するシートです。
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    <System.Serializable()> _
    Public Class PrintSheetOfLongTermFirstSideWood
        Inherits PrintSheetBase

        ''' <summary>
        ''' Parent document set by the constructor and never reassigned in this class. BookBase
        ''' returns it, and SheetName reads the construction type and application timing through it.
        ''' </summary>
        Private _parentBookObject As PrintDocumentBase

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="printDocumentOfLongTerm">親となるDocment基本部品オブジェクト(1号2号共通)</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal printDocumentOfLongTerm As PrintDocumentBase, ByVal pageNumber As PrintSheetBase.PageNumber)
            ' The base receives the same parent and page number. The next step also keeps the
            ' parent here because BookBase and SheetName read this field.
            MyBase.New(printDocumentOfLongTerm, pageNumber)
            _parentBookObject = printDocumentOfLongTerm
        End Sub

#Region "プロパティ"

        ''' <summary>
        ''' 親となるDocment基本部品オブジェクト(1号2号共通)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property BookBase() As PrintDocumentBase
            Get
                ' Returns exactly the object passed to the constructor.
                Return _parentBookObject
            End Get
        End Property


        ''' <summary>
        ''' シート名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property SheetName() As String
            Get
                ' Three possible names. Construction type decides first; application timing is
                ' consulted only for wooden buildings.
                Const SheetName_Old As String = "第一面木造221001"
                Const SheetName_New As String = "第一面木造260401"
                Const SheetName_Old_Sub As String = "第一面木造SUB221001"

                ' UpdateVirtualExcelSheet uses the same GetConstructionType(False) test against
                ' 木造. A non-wooden building therefore both gets the SUB sheet name and receives
                ' only the deterioration block.
                If _parentBookObject.Document.ApplicationBuilding.GetConstructionType(False) = ConstructionTypeKeys.木造 Then
                    ' A TimingOfApplication of After260401 or later selects the newer wooden
                    ' template, and anything before it the older one.
                    If _parentBookObject.Document.Properties.TimingOfApplication >= S.TimingOfApplicationKeys.After260401 Then
                        Return SheetName_New
                    Else
                        Return SheetName_Old
                    End If
                Else
                    ' Every non-wooden construction type lands here, whatever its
                    ' TimingOfApplication.
                    Return SheetName_Old_Sub
                End If
            End Get
        End Property

#End Region


        ''' <summary>
        ''' 印刷している「シートまわり」（印刷サイズ、縮小設定等）の決定
        ''' </summary>
        ''' <param name="workSheet"></param>
        ''' <remarks></remarks>
        Public Overrides Sub UpdateWorkSheet(ByVal workSheet As WorkSheet)

            ' The base setup runs first, so the three page settings below override anything the
            ' base applied to those same properties.
            MyBase.UpdateWorkSheet(workSheet)

            ' In Excel's PageSetup, Zoom must be False for the FitToPagesWide and FitToPagesTall
            ' settings to take effect.
            workSheet.PageSetup().Zoom = False
            ' Columns are scaled so the printed output is exactly one page wide.
            workSheet.PageSetup().FitToPagesWide = 1
            ' False leaves the number of pages down unrestricted, so the sheet prints one page
            ' wide and as many pages tall as its content needs.
            workSheet.PageSetup().FitToPagesTall = False

        End Sub

        ''' <summary>
        ''' Excel印刷本体はこちらから呼ばれます。
        ''' </summary>
        ''' <param name="exSheet">各シートの書込先</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function UpdateVirtualExcelSheet(ByVal exSheet As ExcelSheet) As Boolean

            ' Header and footer are written for every construction type, before any type-specific
            ' part.
            HeaderFooterWrite(exSheet)

            '共通はヘッダーのみなので構造にあったシートの呼び出し
            If _document.ApplicationBuilding.GetConstructionType(False) = ConstructionTypeKeys.木造 Then
                ' Wooden buildings get three parts in this order: name and address fields,
                ' deterioration, then earthquake.
                Me.partLongTermHeader(exSheet)
                partLongTermDeterioration(exSheet)
                partLongTermEarthquake(exSheet)
            Else
                ' Other types get only the deterioration block. The name, address, designer and
                ' earthquake cells are left as they are in the sheet.
                partLongTermDeterioration(exSheet)
            End If

            ' Returns True on every path. An exception from any of the calls propagates instead of
            ' becoming False.
            Return True

        End Function

        ''' <summary>
        ''' ヘッダー部分を埋めます。
        ''' </summary>
        ''' <param name="exSheet"></param>
        ''' <remarks></remarks>
        Private Sub partLongTermHeader(ByVal exSheet As ExcelSheet)

            'ヘッダー部
            exSheet.SetValue(CellKeys.建築物の名称, _document.Properties.SubjectName)              '　物件の名前
            ' Prefecture, city/county, ward/town and lot number are joined with no separators. For
            ' example, "A", "B", "C" and "1-2" give "ABC1-2". A part that is Nothing adds nothing,
            ' because VB's & operator treats Nothing as an empty string.
            Dim address As String = ""
            address &= _document.ApplicationBuilding.GetValue(S.DocumentApplicationBuildingKeys.地名都道府県)
            address &= _document.ApplicationBuilding.GetValue(S.DocumentApplicationBuildingKeys.地名市区郡)
            address &= _document.ApplicationBuilding.GetValue(S.DocumentApplicationBuildingKeys.地名区町村)
            address &= _document.ApplicationBuilding.GetValue(S.DocumentApplicationBuildingKeys.地名番地)
            exSheet.SetValue(CellKeys.建築物の所在地1, address)         '　物件の住所
            ' The second address line is always cleared, so the whole address appears in the first
            ' line only.
            exSheet.SetValue(CellKeys.建築物の所在地2, "")       '物件の住所2
            ' The designer's name comes from ApplicationSummary, not from ApplicationBuilding like
            ' the address parts.
            exSheet.SetValue(CellKeys.設計者等の氏名, _document.ApplicationSummary.GetValue(S.DocumentApplicationSummaryKeys.設計者氏名))         '設計者の氏名

        End Sub


        ''' <summary>
        ''' 劣化対策等級
        ''' </summary>
        ''' <param name="exSheet"></param>
        ''' <remarks></remarks>
        Private Sub partLongTermDeterioration(ByVal exSheet As ExcelSheet)

            ' Marks written into check-box cells: the first for an item that is on, the second for
            ' one that is off.
            Const csStrOK As String = "■"
            Const csStrNG As String = "□"

            ' Scratch flag reused for every item. Each item's value is assigned just before it is
            ' written, except where the value is kept on purpose to gate the If that follows.
            Dim bOK As Boolean = False      '■とするならTrue

            '劣化対策等級の入力シート
            With _document.LongTermDeterioration '劣化対策等級キーオブジェクト
                '木造・認定書
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_認定書等_活用)
                ' Certificate use is written on its own and gates none of the other wooden items.
                exSheet.SetValue(CellKeys.劣化_木造_認定書等, If(bOK, csStrOK, csStrNG))
                ' Parent flag 外壁通気構造等. It is written itself and is saved so it can gate the seven
                ' column, axis-member and plywood items that follow.
                Dim mokuzouMode As Boolean = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等, If(mokuzouMode, csStrOK, csStrNG))
                '木造・外壁の軸組..と外壁等
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_柱_薬剤処理)
                ' AndAlso means a stored True still prints □ while the parent is off. For example,
                ' parent False and 薬剤処理 True gives □, and the child's GetBoolValue is not even
                ' called.
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_柱_薬剤処理, If(bOK, csStrOK, csStrNG))
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_柱_小計135mm)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_柱_小計135mm, If(bOK, csStrOK, csStrNG))
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_柱_耐久性区分D1小計120mm)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_柱_耐久性区分D1小計120mm, If(bOK, csStrOK, csStrNG))
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_柱_ヒノキ等の高耐久樹種)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_柱_ヒノキ等の高耐久樹種, If(bOK, csStrOK, csStrNG))
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_軸材_製材集成材等)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_軸材_製材集成材等, If(bOK, csStrOK, csStrNG))
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_軸材_ヒノキ等の高耐久樹種)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_軸材_ヒノキ等の高耐久樹種, If(bOK, csStrOK, csStrNG))
                bOK = mokuzouMode AndAlso .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_合板)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_合板, If(bOK, csStrOK, csStrNG))
                ' K3以上の薬剤処理 and その他 are not gated by mokuzouMode. They print their stored values
                ' even when the parent is off.
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_K3以上の薬剤処理)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_K3以上の薬剤処理, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_外壁の軸組等_外壁通気構造等_その他)
                exSheet.SetValue(CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_その他, If(bOK, csStrOK, csStrNG))
                '木造・土台
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_土台_土台に接する外壁下端水切り)
                ' The four 土台 items are independent flags with no parent gating.
                exSheet.SetValue(CellKeys.劣化_木造_土台_土台に接する外壁下端水切り, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_土台_K3以上の薬剤処理)
                exSheet.SetValue(CellKeys.劣化_木造_土台_K3以上の薬剤処理, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_土台_ヒノキ等の高耐久樹種)
                exSheet.SetValue(CellKeys.劣化_木造_土台_ヒノキ等の高耐久樹種, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_土台_その他)
                exSheet.SetValue(CellKeys.劣化_木造_土台_その他, If(bOK, csStrOK, csStrNG))
                '木造・防水
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_防水_浴室_浴室ユニット)
                ' 浴室 and 脱衣室 items are each written straight from their own flags, with no parent
                ' box.
                exSheet.SetValue(CellKeys.劣化_木造_防水_浴室_浴室ユニット, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_防水_浴室_外壁軸組等の防腐措置等)
                exSheet.SetValue(CellKeys.劣化_木造_防水_浴室_外壁軸組等の防腐措置等, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_防水_浴室_その他)
                exSheet.SetValue(CellKeys.劣化_木造_防水_浴室_その他, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_防水_脱衣室_防水上有効な仕上げ)
                exSheet.SetValue(CellKeys.劣化_木造_防水_脱衣室_防水上有効な仕上げ, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_防水_脱衣室_外壁軸組等の防腐措置等)
                exSheet.SetValue(CellKeys.劣化_木造_防水_脱衣室_外壁軸組等の防腐措置等, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_防水_脱衣室_その他)
                exSheet.SetValue(CellKeys.劣化_木造_防水_脱衣室_その他, If(bOK, csStrOK, csStrNG))
                '木造・地盤
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_地盤_防蟻措置_有り)
                ' The 有り flag is saved before bOK is reused, because the three treatment items
                ' below are printed from their stored values only when it is True.
                Dim ChiBanOk As Boolean = bOK
                exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_有り, If(bOK, csStrOK, csStrNG))
                ' 対象区域外 is written from its own flag whether or not 有り is set.
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_地盤_防蟻措置_対象区域外)
                exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_対象区域外, If(bOK, csStrOK, csStrNG))
                If ChiBanOk Then
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_地盤_防蟻措置_べた基礎等)
                    exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_べた基礎等, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_地盤_防蟻措置_土壌処理)
                    exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_土壌処理, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_地盤_防蟻措置_その他)
                    exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_その他, If(bOK, csStrOK, csStrNG))
                Else
                    ' With 有り off, the three treatment boxes are written as □ without reading
                    ' their stored flags, so any values stored for them are ignored.
                    exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_べた基礎等, csStrNG)
                    exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_土壌処理, csStrNG)
                    exSheet.SetValue(CellKeys.劣化_木造_地盤_防蟻措置_その他, csStrNG)
                End If
                '木造・基礎高さ
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_基礎高さ_地面から基礎上端まで400mm以上)
                exSheet.SetValue(CellKeys.劣化_木造_基礎高さ_地面から基礎上端まで400mm以上, If(bOK, csStrOK, csStrNG))
                '木造・床下防湿措置等
                Dim back1 As Boolean = False
                ' Each moisture-proofing method is OR-ed into back1, which then decides the 防湿方法
                ' parent box. That parent is derived from its children rather than read from a
                ' stored flag.
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_防湿方法_コンクリート)
                exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_防湿方法_コンクリート, If(bOK, csStrOK, csStrNG))
                back1 = back1 OrElse bOK
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_防湿方法_防湿フィルム)
                exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_防湿方法_防湿フィルム, If(bOK, csStrOK, csStrNG))
                back1 = back1 OrElse bOK
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_防湿方法_その他)
                exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_防湿方法_その他, If(bOK, csStrOK, csStrNG))
                back1 = back1 OrElse bOK
                '木造・床下防湿・防湿方法の親項目
                bOK = back1
                ' Example: コンクリート False, 防湿フィルム True and その他 False give back1 True, so 防湿方法 prints
                ' ■. All three False gives □.
                exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_防湿方法, If(bOK, csStrOK, csStrNG))
                '木造・床下防湿・換気措置
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_換気措置)
                ' 換気措置 works the other way round from 防湿方法: its parent flag is stored and gates
                ' its three children.
                exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置, If(bOK, csStrOK, csStrNG))
                If bOK Then
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_換気措置_換気口)
                    exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_換気口, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_換気措置_ねこ土台)
                    exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_ねこ土台, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_換気措置_その他)
                    exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_その他, If(bOK, csStrOK, csStrNG))
                Else
                    ' With 換気措置 off, its three children are written as □ and their stored flags
                    ' are not read.
                    exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_換気口, csStrNG)
                    exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_ねこ土台, csStrNG)
                    exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_その他, csStrNG)
                End If
                ' 基礎断熱工法 is read on its own after bOK has been reassigned, so neither the
                ' ventilation parent nor its children affect it.
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_床下防湿措置等_換気措置_基礎断熱工法)
                exSheet.SetValue(CellKeys.劣化_木造_床下防湿措置等_換気措置_基礎断熱工法, If(bOK, csStrOK, csStrNG))
                '木造・小屋裏
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_小屋裏換気_小屋裏有り)
                ' 有り and 無し are written independently. Nothing here prevents both, or neither,
                ' from showing ■.
                exSheet.SetValue(CellKeys.劣化_木造_小屋裏換気_小屋裏有り, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_小屋裏換気_小屋裏無し)
                exSheet.SetValue(CellKeys.劣化_木造_小屋裏換気_小屋裏無し, If(bOK, csStrOK, csStrNG))
                '木造・点検措置
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_点検措置_床下空間ごとに点検口を設置)
                ' The two 点検口 items are independent; only the 330mm flag that follows gates
                ' anything.
                exSheet.SetValue(CellKeys.劣化_木造_点検措置_床下空間ごとに点検口を設置, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_点検措置_小屋裏空間ごとに点検口を設置)
                exSheet.SetValue(CellKeys.劣化_木造_点検措置_小屋裏空間ごとに点検口を設置, If(bOK, csStrOK, csStrNG))
                bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_点検措置_床下空間の有効高さ330mm以上)
                exSheet.SetValue(CellKeys.劣化_木造_点検措置_床下空間の有効高さ330mm以上, If(bOK, csStrOK, csStrNG))
                ' bOK still holds the 330mm flag here, which makes it the gate for the two 上記寸法
                ' items.
                If bOK Then
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_点検措置_上記寸法に満たない部分の無)
                    exSheet.SetValue(CellKeys.劣化_木造_点検措置_上記寸法に満たない部分の無, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermDeteriorationKeys.木造_点検措置_上記寸法に満たない部分の有)
                    exSheet.SetValue(CellKeys.劣化_木造_点検措置_上記寸法に満たない部分の有, If(bOK, csStrOK, csStrNG))
                Else
                    ' With the 330mm flag off, both 上記寸法 items print □ regardless of what is
                    ' stored.
                    exSheet.SetValue(CellKeys.劣化_木造_点検措置_上記寸法に満たない部分の無, csStrNG)
                    exSheet.SetValue(CellKeys.劣化_木造_点検措置_上記寸法に満たない部分の有, csStrNG)
                End If
            End With '劣化対策等級キーオブジェクト

            ' lastRowNumber starts at 0, and the same variable goes to each call below. Every call
            ' uses group グループ2 and start key 劣化_木造_記載図書, taking items in the fixed order 仕上表, 立面図,
            ' 断面図, 矩計図, 伏図等, 平面図, then the other-documents call.
            Dim lastRowNumber As Integer = 0
            LongTermStatic.mountDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, S.DescriptionItemKeys.仕上表, CellKeys.劣化_木造_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, S.DescriptionItemKeys.立面図, CellKeys.劣化_木造_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, S.DescriptionItemKeys.断面図, CellKeys.劣化_木造_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, S.DescriptionItemKeys.矩計図, CellKeys.劣化_木造_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, S.DescriptionItemKeys.伏図等, CellKeys.劣化_木造_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, S.DescriptionItemKeys.平面図, CellKeys.劣化_木造_記載図書, lastRowNumber)
            '構造図書については非等級についてはその他の図書も記載する //11.18
            LongTermStatic.mountOtherDocument(exSheet, _document.LongTermDeterioration, S.DescriptionGroupKeys.グループ2, CellKeys.劣化_木造_記載図書, lastRowNumber, 2)

        End Sub


        ''' <summary>
        ''' 耐震等級
        ''' </summary>
        ''' <param name="exSheet"></param>
        ''' <remarks></remarks>
        Private Sub partLongTermEarthquake(ByVal exSheet As ExcelSheet)

            ' Same mark convention as the deterioration block. The constants are local to each
            ' method, so a change to the marks must be made in both.
            Const csStrOK As String = "■"
            Const csStrNG As String = "□"
            Dim bOK As Boolean = False      '■とするならTrue

            '耐震等級の入力シート
            With _document.LongTermEarthquake

                ' Both mode flags are read once up front. otherMode picks which branch fills the
                ' collapse-prevention cells, and menshinMode gates the 免震 group at the end.
                Dim menshinMode As Boolean = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.構造躯体_免震建築物)
                Dim otherMode As Boolean = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.構造躯体_その他)

                If otherMode Then
                    '倒壊等防止のモード 等級３、等級2
                    Dim intLevel As Integer
                    ' The grade is stored as an integer, not a flag. 3 marks only 等級3, 2 marks
                    ' only 等級2, and any other value, such as 0 or 1, leaves both □.
                    intLevel = .GetIntValue(S.DocumentLongTermEarthquakeKeys.その他_耐震倒壊_等級)
                    exSheet.SetValue(CellKeys.耐震_倒壊等防止_等級3, If(intLevel = 3, csStrOK, csStrNG))
                    exSheet.SetValue(CellKeys.耐震_倒壊等防止_等級2, If(intLevel = 2, csStrOK, csStrNG))

                    '認定書等等(指標値)のモード 活用
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.その他_認定書等_活用)
                    ' Certificate use for this block is written from its own flag and gates
                    ' nothing.
                    exSheet.SetValue(CellKeys.耐震_倒壊等防止_認定書等, If(bOK, csStrOK, csStrNG))

                    '木造その他のモード 構造計算等
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_壁量計算等)
                    ' 壁量計算等 gates the four 横架材/基礎 items and, for timings before After260401, the
                    ' wall-quantity criterion cells.
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_壁量計算等, If(bOK, csStrOK, csStrNG))
                    If bOK Then
                        bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_壁量計算等_横架材_許容応力度計算)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_横架材_許容応力度計算, If(bOK, csStrOK, csStrNG))
                        bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_壁量計算等_横架材_スパン)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_横架材_スパン表, If(bOK, csStrOK, csStrNG))
                        bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_壁量計算等_基礎_許容応力度計算)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_基礎_許容応力度計算, If(bOK, csStrOK, csStrNG))
                        bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_壁量計算等_基礎_スパン)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_基礎_スパン表, If(bOK, csStrOK, csStrNG))
                        'デフォルト
                        If _document.Properties.TimingOfApplication < S.TimingOfApplicationKeys.After260401 Then
                            ' These two wall-quantity criterion boxes and their note are written
                            ' only while TimingOfApplication is before After260401. SheetName uses
                            ' the same threshold to pick the older template, so a change to one
                            ' should be matched in the other. From After260401 on this branch leaves
                            ' the three cells unwritten.
                            bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_木造の壁量計算基準_新基準)
                            exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_新基準, If(bOK, csStrOK, csStrNG))
                            bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_木造の壁量計算基準_旧基準)
                            exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_旧基準, If(bOK, csStrOK, csStrNG))
                            ' The note follows the 旧基準 flag: ■ there writes the note text, and □
                            ' writes an empty string into the note cell.
                            exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_旧基準_説明, If(bOK, "※等級3へ適合が必要", ""))
                        End If
                    Else
                        ' With 壁量計算等 off, all seven dependent cells, including both criterion
                        ' boxes and the note, are written as □ or empty whatever the
                        ' TimingOfApplication. The On branch writes those last three only for
                        ' earlier timings.
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_横架材_許容応力度計算, csStrNG)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_横架材_スパン表, csStrNG)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_基礎_許容応力度計算, csStrNG)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_基礎_スパン表, csStrNG)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_新基準, csStrNG)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_旧基準, csStrNG)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_旧基準_説明, "")
                    End If
                    ' 許容応力度計算 gates only 偏心率0点3以下. The items after its If are read and written
                    ' independently.
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_許容応力度計算)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算, If(bOK, csStrOK, csStrNG))
                    If bOK Then
                        bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_許容応力度計算_偏心率0点3以下)
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率0点3以下, If(bOK, csStrOK, csStrNG))
                    Else
                        exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率0点3以下, csStrNG)
                    End If
                    ' 偏心率の検討 and 告1540号第10第2号 are independent flags, not children of 許容応力度計算.
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_許容応力度計算_偏心率の検討)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率の検討, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_許容応力度計算_告1540号第10第2号)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_告1540号第10第2号, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_その他の計算方法)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_その他の計算方法, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_構造計算方法_大臣認定書の活用)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_構造計算方法_大臣認定書の活用, If(bOK, csStrOK, csStrNG))
                    ' The two 限界耐力計算 items are independent flags; neither gates the other.
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_限界耐力計算_限界耐力計算による)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_限界耐力計算による, If(bOK, csStrOK, csStrNG))
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.木造その他_限界耐力計算_各階の安全限界変形の基準に適合)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_各階の安全限界変形の基準に適合, If(bOK, csStrOK, csStrNG))

                Else '--その他ではないとき
                    '3つのモードがOFFのとき書式を作るために一旦□で埋める
                    exSheet.SetValue(CellKeys.耐震_倒壊等防止_等級3, csStrNG)
                    ' When otherMode is off, this branch writes all sixteen cells of the block,
                    ' from 等級3 to 各階の安全限界変形, as □ without reading any stored flags. The three
                    ' wall-quantity criterion cells are not written here.
                    exSheet.SetValue(CellKeys.耐震_倒壊等防止_等級2, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_倒壊等防止_認定書等, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_壁量計算等, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_横架材_許容応力度計算, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_横架材_スパン表, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_基礎_許容応力度計算, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_基礎_スパン表, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率0点3以下, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率の検討, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_許容応力度計算_告1540号第10第2号, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_その他の計算方法, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_構造計算方法_大臣認定書の活用, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_限界耐力計算による, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_木造_倒壊等防止_各階の安全限界変形の基準に適合, csStrNG)
                End If

                ' The 免震 group prints as in use only when menshinMode and the 平成12年建設省告示 flag are
                ' both True. AndAlso skips reading the second flag when menshinMode is False.
                If menshinMode AndAlso .GetBoolValue(S.DocumentLongTermEarthquakeKeys.免震_免震建築物_平成12年建設省告示) Then
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物, csStrOK)
                    ' back2 records whether either 大臣認定書の活用 or その他 is on, and gates 図書の作成.
                    Dim back2 As Boolean = False
                    '免震建築物大臣認定書の活用
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.免震_免震建築物_大臣認定書の活用)
                    back2 = back2 OrElse bOK
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物_大臣認定書の活用, If(bOK, csStrOK, csStrNG))

                    '免震建築物そのた
                    bOK = .GetBoolValue(S.DocumentLongTermEarthquakeKeys.免震_免震建築物_その他)
                    back2 = back2 OrElse bOK
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物_その他, If(bOK, csStrOK, csStrNG))

                    ' For example, 大臣認定書の活用 False and その他 True give back2 True, so 図書の作成 shows its
                    ' stored flag. With both False it prints □ whatever is stored.
                    bOK = back2 AndAlso .GetBoolValue(S.DocumentLongTermEarthquakeKeys.免震_免震建築物_免震層及び免震材料の維持管理に関する図書の作成)
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物_図書の作成, If(bOK, csStrOK, csStrNG))

                Else
                    ' Any failed condition above writes all four 免震 cells as □, including the two
                    ' sub-items, whose stored flags are not read.
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物_大臣認定書の活用, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物_その他, csStrNG)
                    exSheet.SetValue(CellKeys.耐震_その他_免震建築物_図書の作成, csStrNG)

                End If

            End With

            ' Same pattern as the deterioration block, but with group グループ1, start key 耐震_記載図書 and
            ' items 仕様書, 伏図等, 計算書, 認定書_基準法. lastRowNumber starts again at 0 for this block.
            Dim lastRowNumber As Integer = 0
            LongTermStatic.mountDocument(exSheet, _document.LongTermEarthquake, S.DescriptionGroupKeys.グループ1, S.DescriptionItemKeys.仕様書, CellKeys.耐震_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermEarthquake, S.DescriptionGroupKeys.グループ1, S.DescriptionItemKeys.伏図等, CellKeys.耐震_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermEarthquake, S.DescriptionGroupKeys.グループ1, S.DescriptionItemKeys.計算書, CellKeys.耐震_記載図書, lastRowNumber)
            LongTermStatic.mountDocument(exSheet, _document.LongTermEarthquake, S.DescriptionGroupKeys.グループ1, S.DescriptionItemKeys.認定書_基準法, CellKeys.耐震_記載図書, lastRowNumber)
            '構造図書については非等級についてはその他の図書も記載する //11.18
            LongTermStatic.mountOtherDocument(exSheet, _document.LongTermEarthquake, S.DescriptionGroupKeys.グループ1, CellKeys.耐震_記載図書, lastRowNumber, 2)

        End Sub

        ''' <summary>
        ''' 印刷シート上書き込み開始点
        ''' </summary>
        ''' <remarks></remarks>
        Private Enum CellKeys
            '* 共通
            建築物の名称 = 3200
            建築物の所在地1 = CellKeys.建築物の名称 + 1
            建築物の所在地2 = CellKeys.建築物の名称 + 2
            設計者等の氏名 = CellKeys.建築物の名称 + 3
            '* 劣化入力シート
            劣化_木造_認定書等 = 3210
            劣化_木造_外壁の軸組等_外壁通気構造等 = 3220
            劣化_木造_外壁の軸組等_外壁通気構造等_柱_薬剤処理 = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 1
            劣化_木造_外壁の軸組等_外壁通気構造等_柱_小計135mm = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 2
            劣化_木造_外壁の軸組等_外壁通気構造等_柱_耐久性区分D1小計120mm = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 3
            劣化_木造_外壁の軸組等_外壁通気構造等_柱_ヒノキ等の高耐久樹種 = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 4
            劣化_木造_外壁の軸組等_外壁通気構造等_軸材_製材集成材等 = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 5
            劣化_木造_外壁の軸組等_外壁通気構造等_軸材_ヒノキ等の高耐久樹種 = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 6
            劣化_木造_外壁の軸組等_外壁通気構造等_合板 = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等 + 7
            劣化_木造_外壁の軸組等_外壁通気構造等_K3以上の薬剤処理 = 3230
            劣化_木造_外壁の軸組等_外壁通気構造等_その他 = CellKeys.劣化_木造_外壁の軸組等_外壁通気構造等_K3以上の薬剤処理 + 1
            劣化_木造_土台_土台に接する外壁下端水切り = 3235
            劣化_木造_土台_K3以上の薬剤処理 = CellKeys.劣化_木造_土台_土台に接する外壁下端水切り + 1
            劣化_木造_土台_ヒノキ等の高耐久樹種 = CellKeys.劣化_木造_土台_土台に接する外壁下端水切り + 2
            劣化_木造_土台_その他 = CellKeys.劣化_木造_土台_土台に接する外壁下端水切り + 3
            劣化_木造_防水_浴室_浴室ユニット = 3240
            劣化_木造_防水_浴室_外壁軸組等の防腐措置等 = CellKeys.劣化_木造_防水_浴室_浴室ユニット + 1
            劣化_木造_防水_浴室_その他 = CellKeys.劣化_木造_防水_浴室_浴室ユニット + 2
            劣化_木造_防水_脱衣室_防水上有効な仕上げ = 3245
            劣化_木造_防水_脱衣室_外壁軸組等の防腐措置等 = CellKeys.劣化_木造_防水_脱衣室_防水上有効な仕上げ + 1
            劣化_木造_防水_脱衣室_その他 = CellKeys.劣化_木造_防水_脱衣室_防水上有効な仕上げ + 2

            劣化_木造_地盤_防蟻措置_有り = 3250
            劣化_木造_地盤_防蟻措置_対象区域外 = CellKeys.劣化_木造_地盤_防蟻措置_有り + 1
            劣化_木造_地盤_防蟻措置_べた基礎等 = CellKeys.劣化_木造_地盤_防蟻措置_有り + 2
            劣化_木造_地盤_防蟻措置_土壌処理 = CellKeys.劣化_木造_地盤_防蟻措置_有り + 3
            劣化_木造_地盤_防蟻措置_その他 = CellKeys.劣化_木造_地盤_防蟻措置_有り + 4

            劣化_木造_基礎高さ_地面から基礎上端まで400mm以上 = 3255
            劣化_木造_床下防湿措置等_防湿方法 = 3260
            劣化_木造_床下防湿措置等_防湿方法_コンクリート = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 1
            劣化_木造_床下防湿措置等_防湿方法_防湿フィルム = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 2
            劣化_木造_床下防湿措置等_防湿方法_その他 = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 3
            劣化_木造_床下防湿措置等_換気措置 = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 5
            劣化_木造_床下防湿措置等_換気措置_換気口 = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 6
            劣化_木造_床下防湿措置等_換気措置_ねこ土台 = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 7
            劣化_木造_床下防湿措置等_換気措置_その他 = CellKeys.劣化_木造_床下防湿措置等_防湿方法 + 8
            劣化_木造_床下防湿措置等_換気措置_基礎断熱工法 = 3269
            劣化_木造_小屋裏換気_小屋裏有り = 3270
            劣化_木造_小屋裏換気_小屋裏無し = CellKeys.劣化_木造_小屋裏換気_小屋裏有り + 1
            劣化_木造_点検措置_床下空間ごとに点検口を設置 = 3280
            劣化_木造_点検措置_小屋裏空間ごとに点検口を設置 = CellKeys.劣化_木造_点検措置_床下空間ごとに点検口を設置 + 1
            劣化_木造_点検措置_床下空間の有効高さ330mm以上 = CellKeys.劣化_木造_点検措置_床下空間ごとに点検口を設置 + 2
            劣化_木造_点検措置_上記寸法に満たない部分の無 = CellKeys.劣化_木造_点検措置_床下空間ごとに点検口を設置 + 3
            劣化_木造_点検措置_上記寸法に満たない部分の有 = CellKeys.劣化_木造_点検措置_床下空間ごとに点検口を設置 + 4
            劣化_木造_記載図書 = 3290
            '* 耐震入力シート
            耐震_倒壊等防止_等級3 = 4000
            耐震_倒壊等防止_等級2 = CellKeys.耐震_倒壊等防止_等級3 + 1
            耐震_倒壊等防止_認定書等 = 4100
            '--木造その他
            耐震_木造_倒壊等防止_壁量計算等 = 4300
            耐震_木造_倒壊等防止_横架材_許容応力度計算 = CellKeys.耐震_木造_倒壊等防止_壁量計算等 + 1
            耐震_木造_倒壊等防止_横架材_スパン表 = CellKeys.耐震_木造_倒壊等防止_壁量計算等 + 2
            耐震_木造_倒壊等防止_基礎_許容応力度計算 = CellKeys.耐震_木造_倒壊等防止_壁量計算等 + 3
            耐震_木造_倒壊等防止_基礎_スパン表 = CellKeys.耐震_木造_倒壊等防止_壁量計算等 + 4
            耐震_木造_倒壊等防止_木造の壁量計算基準_新基準 = 4305
            耐震_木造_倒壊等防止_木造の壁量計算基準_旧基準 = CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_新基準 + 1
            耐震_木造_倒壊等防止_木造の壁量計算基準_旧基準_説明 = CellKeys.耐震_木造_倒壊等防止_木造の壁量計算基準_新基準 + 2
            耐震_木造_倒壊等防止_許容応力度計算 = 4310
            耐震_木造_倒壊等防止_許容応力度計算_偏心率0点3以下 = CellKeys.耐震_木造_倒壊等防止_許容応力度計算 + 1
            耐震_木造_倒壊等防止_許容応力度計算_偏心率の検討 = 4320
            耐震_木造_倒壊等防止_許容応力度計算_告1540号第10第2号 = CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率の検討 + 1
            耐震_木造_倒壊等防止_その他の計算方法 = CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率の検討 + 2
            耐震_木造_倒壊等防止_構造計算方法_大臣認定書の活用 = CellKeys.耐震_木造_倒壊等防止_許容応力度計算_偏心率の検討 + 3
            耐震_木造_倒壊等防止_限界耐力計算による = 4330
            耐震_木造_倒壊等防止_各階の安全限界変形の基準に適合 = CellKeys.耐震_木造_倒壊等防止_限界耐力計算による + 1
            'その他
            耐震_その他_免震建築物 = 4400
            耐震_その他_免震建築物_大臣認定書の活用 = CellKeys.耐震_その他_免震建築物 + 1
            耐震_その他_免震建築物_その他 = CellKeys.耐震_その他_免震建築物 + 2
            耐震_その他_免震建築物_図書の作成 = 4410
            耐震_記載図書 = 4590
        End Enum

    End Class
End Namespace
