' Builds the per-unit evaluation sheet for the primary-energy grade. UpdateVirtualExcelSheet reads
' each included primary-energy group into a details record of check marks and values. optimizeSort
' then reorders the records so that each page holds at most five records of one 地域区分, and the
' records are written page by page into the virtual Excel sheet. Paging relies on the pagingFlag
' that optimizeSort sets on the last record of each page. The application timing, fixed in the
' constructor, picks the sheet name and whether the region and 基準2 equipment cells are used, and
' cells beside the 仕様基準 keys are blanked afterwards on pages where no record uses 仕様基準.
Option Explicit On
Option Strict On

Imports FENLANIX.AST
Namespace Global.Belsara.PrintDocumentObjects
    ''' <summary>
    ''' 住戸単位入力評価シート(一次エネルギー消費量等級)1
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Public Class PrintSheetOfUnitThermalPrimaryEnergy
        Inherits PrintSheetBase

        ''' <summary>
        ''' Book passed to the constructor and returned by BookBase, which UpdateWorkSheet uses for
        ''' the paper size.
        ''' </summary>
        Private _parentBookObject As PrintDocumentBase
        ''' <summary>
        ''' Set only in the constructor. It decides SheetName, whether 地域区分 is read and printed, and
        ''' whether the 基準2 equipment cells and their clear keys are used.
        ''' </summary>
        Private _isOver221001 As Boolean

        ''' <summary>
        ''' optimizeSort sets pagingFlag on every fifth record it places within a run of one region,
        ''' so a page never holds more records than this.
        ''' </summary>
        Private Const recordsOfPage As Integer = 5 '1ページ内の記載数5件

        ''' <summary>
        ''' Keeps the book for BookBase and fixes the layout choice from the document's application
        ''' timing; neither field is changed anywhere else in the class.
        ''' </summary>
        Public Sub New(ByVal printDocumentOfUnit As PrintDocumentBase, ByVal pageNumber As PrintSheetBase.PageNumber)
            MyBase.New(printDocumentOfUnit, pageNumber)
            'すべての住戸単位評価シートにはこの記述が必要
            _parentBookObject = printDocumentOfUnit
            ' TimingOfApplication After221001 and later selects the shortened layout: another sheet
            ' name, no region cell and no 基準2 equipment rows.
            _isOver221001 = (_document.Properties.TimingOfApplication >= DocumentObjects.TimingOfApplicationKeys.After221001)
        End Sub

        ''' <summary>
        ''' 所属する帳表オブジェクトを取得する
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property BookBase() As PrintDocumentBase
            Get
                Return _parentBookObject
            End Get
        End Property
        ''' <summary>
        ''' シート名プロパティ(読み取り専用)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property SheetName() As String
            Get
                ' The two names differ only by the 仕様基準省略 suffix that goes with the shortened
                ' layout.
                If _isOver221001 Then
                    Return "5-2 一次エネルギー消費量等級_仕様基準省略"
                End If
                Return "5-2 一次エネルギー消費量等級"
            End Get
        End Property

        ''' <summary>
        ''' Cell keys of the sheet template, passed to exSheet.SetValue, GetRow and GetCol. Two
        ''' pairs share a value: 等級 and 自己評価結果 are both 1990, and 基準1_外皮_仕様基準 and 基準2_外皮_適用する基準_仕様基準
        ''' are both 1052. Writes through either name of a pair reach the same cell, and the later
        ''' write is what remains.
        ''' </summary>
        Private Enum CellKeys
            地域区分 = 10

            グループ番号 = 1000
            等級 = 1990

            ''--認定書等を活用する場合---------------------------
            '認定書等を活用する
            認定書等_活用 = 1010
            '認定書等を活用する 住戸部分に対して採用
            認定書等_活用_住戸部分 = 1011

            '-----------以下は認定書等を活用しない場合--------------

            '適用する基準 （１）性能基準
            適用する基準_性能基準 = 1020
            '設計一次エネルギー消費量（ＭＪ／年）
            適用する基準_一次エネルギー消費量_値 = 1021
            '適用する基準 （２）仕様基準
            適用する基準_仕様基準 = 1030
            '基準1 面積等　＊指定小規模建築物以外
            '床面積の合計 [m2]
            基準1_面積_床面積合計_Web = 1040
            '主たる居室の面積 [m2]
            基準1_面積_主居室面積_Web = 1041
            'その他居室の面積 [m2]
            基準1_面積_その他居室_Web = 1042
            '基準1 外皮
            基準1_外皮_性能基準 = 1050
            基準1_外皮_仕様基準 = 1052
            '共同住宅・長屋等部位の省略　Webの場合
            基準1_外皮_断熱性能等_Web = 1060

            '基準1　暖冷房 発電
            基準1_暖冷房_暖房方式_Web = 1100
            基準1_暖冷房_冷房方式_Web = 1110
            基準1_換気_換気設備方式_Web = 1120
            基準1_換気_熱交換型換気設備_Web = 1130
            基準1_給湯_給湯熱源機_Web = 1140
            基準1_給湯_配管_Web = 1160
            基準1_給湯_水栓_Web = 1170
            基準1_給湯_浴槽_Web = 1180
            基準1_給湯_太陽熱給湯装置_Web = 1190
            基準1_照明_照明設備_Web = 1200
            基準1_発電_太陽光発電の採用_Web = 1210
            基準1_発電_コージェネレーション_Web = 1220

            '基準2_1 仕様基準に合格している場合
            基準2_外皮_適用する基準_仕様基準 = 1052
            '基準2_1 暖冷房
            '暖房方式
            基準2_暖冷房_暖房方式_ダクト式セントラル空調機 = 1101
            基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油 = 1102
            基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス = 1103
            基準2_暖冷房_暖房方式_密閉式石油ストーブ = 1104
            基準2_暖冷房_暖房方式_ルームエアコン = 1105
            '冷房方式
            基準2_暖冷房_冷房方式_ダクト式セントラル空調機 = 1111
            基準2_暖冷房_冷房方式_ルームエアコン = 1112
            '基準2 換気
            基準2_換気_換気設備方式 = 1121
            基準2_換気_熱交換型換気設備 = 1131
            '基準2 給湯
            基準2_給湯_給湯熱源機_石油 = 1141
            基準2_給湯_給湯熱源機_ガス = 1142
            '基準2_照明_照明設備
            基準2_照明_照明設備 = 1201
            '性能基準
            自己評価結果 = 1990
            記載図書 = 100
            等級表示値説明 = 10000


        End Enum

        ''' <summary>
        ''' One printed record per included group. Check-mark fields hold "■" or an empty string
        ''' from GetReportCheckMark, and fields skipped for the record's grade or timing stay
        ''' Nothing. pagingFlag is False when the record is filled and is set by optimizeSort on a
        ''' page's last record.
        ''' </summary>
        Private Structure details
            ''' <summary>
            ''' Region number as text. It is filled only before After221001 and is the value
            ''' optimizeSort groups records by.
            ''' </summary>
            Public 地域区分 As String
            Public グループ番号 As String
            ''--認定書等を活用する場合---------------------------
            '認定書等を活用する
            Public 認定書等の活用 As String
            '認定書等を活用する 住戸部分に対して採用
            Public 認定書等_活用_住戸部分 As String

            '-----------以下は認定書等を活用しない場合--------------

            '適用する基準 （１）性能基準
            Public 適用する基準_性能基準 As String
            '設計一次エネルギー消費量（ＭＪ／年）
            Public 適用する基準_一次エネルギー消費量_値 As String
            '適用する基準 （２）仕様基準
            Public 適用する基準_仕様基準 As String
            '基準1 面積等　＊指定小規模建築物以外
            '床面積の合計 [m2]
            Public 基準1_面積_床面積合計_Web As String
            '主たる居室の面積 [m2]
            Public 基準1_面積_主居室面積_Web As String
            'その他居室の面積 [m2]
            Public 基準1_面積_その他居室_Web As String

            '基準1 外皮
            Public 基準1_外皮_性能基準 As String
            ''' <summary>
            ''' Filled only when is外皮仕様基準 holds, and printed only when it is "■".
            ''' </summary>
            Public 基準1_外皮_仕様基準 As String
            '1．共同住宅・長屋等部位の省略　Webの場合
            Public 基準1_外皮_断熱性能等_Web As String

            '基準1　暖冷房
            Public 基準1_暖冷房_発電_Web As String

            '基準2 外皮・暖冷房・換気・給湯・照明
            Public 基準2_外皮_適用する基準_性能基準 As String
            ''' <summary>
            ''' For records with 適用する基準_仕様基準 checked, this mark is printed into the 基準1_外皮_仕様基準 cell
            ''' after the 基準1 mark.
            ''' </summary>
            Public 基準2_外皮_適用する基準_仕様基準 As String
            ''' <summary>
            ''' These twelve equipment marks are printed only before After221001, and their cell
            ''' keys are the ones whose neighbouring cells are cleared on pages without a 仕様基準
            ''' record.
            ''' </summary>
            Public 基準2_暖冷房_暖房方式_ダクト式セントラル空調機 As String
            Public 基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油 As String
            Public 基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス As String
            Public 基準2_暖冷房_暖房方式_密閉式石油ストーブ As String
            Public 基準2_暖冷房_暖房方式_ルームエアコン As String
            Public 基準2_暖冷房_冷房方式_ダクト式セントラル空調機 As String
            Public 基準2_暖冷房_冷房方式_ルームエアコン As String
            Public 基準2_換気_換気設備方式 As String
            Public 基準2_換気_熱交換型換気設備 As String
            Public 基準2_給湯_給湯熱源機_石油 As String
            Public 基準2_給湯_給湯熱源機_ガス As String
            Public 基準2_照明_照明設備 As String
            '性能基準
            Public 自己評価結果 As String
            '追加-改ページ情報
            Public pagingFlag As Boolean
        End Structure

        ''' <summary>
        ''' Works in three phases: collect a details record per included group, reorder the records
        ''' with optimizeSort, then write them onto pages, adding a page whenever the previous
        ''' record carries pagingFlag. Cells collected in clearList are blanked last. Returns True
        ''' whenever it runs to the end.
        ''' </summary>
        Public Overrides Function UpdateVirtualExcelSheet(ByVal exSheet As Belsara.VirtualExcel.ExcelSheet) As Boolean
            '設計者入力用チェックボックス作成

            HeaderFooterWrite(exSheet)
            ' The same call is repeated for every added page, so each page gets the assessor check
            ' boxes.
            SetAssessorsInputCheck(exSheet, False)

            Dim itemChecked As Boolean = False
            ' Indexed by DatumCount, so included groups fill the slots from 0 up to DatumCount-1
            ' in group order and later slots keep their default values.
            Dim detailBase As PrintSheetOfUnitThermalPrimaryEnergy.details()
            ' Receives the reordered array from optimizeSort; only its first DatumCount entries
            ' are printed.
            Dim detail等級5以下 As PrintSheetOfUnitThermalPrimaryEnergy.details()

            ' Set when the record before the current one ended a page, and cleared again once the
            ' new page is set up.
            Dim FlagsPage As Boolean
            ' True while no record on the current page has 適用する基準_仕様基準 checked; at the end of the
            ' page it decides whether that page's 仕様基準 cells go into clearList.
            Dim FlagsCellBlank As Boolean
            'シート記載項目初期化
            Dim memoValues(10) As String
            Dim memoStr As String
            ' Counts included groups. It is also the next free slot in detailBase and the bound of
            ' the printing loop.
            Dim DatumCount As Integer = 0
            Dim cellIndex As Integer
            ' Maps an absolute row to the column to blank on it. Entries are collected over all
            ' pages and applied once at the end by clearSpecificationRow.
            Dim clearList As SortedList(Of Integer, Integer)
            ' One value for all records; it decides whether 基準1_外皮_仕様基準 is read and printed.
            Dim is外皮仕様基準 As Boolean = False

            ' 基準に依存しないキーリスト
            Dim keyCollectionOfEnvironment As New List(Of CellKeys)

            '仕様基準有りの判定
            If _document.Properties.TimingOfApplication >= DocumentObjects.TimingOfApplicationKeys.After230401 Then
                '29年基準以降かつグループが作成されている場合
                If _document.UnitThermalInsulation.Groups.Count > 0 Then
                    ' The 外皮仕様基準 mark is read only from After230401 on, when both group lists are
                    ' non-empty and some insulation group has data 802 equal to "True". The first
                    ' match is enough.
                    If _document.UnitThermalPrimaryEnergy.Groups.Count > 0 Then
                        For Each group As Belsara.DocumentObjects.Group In _document.UnitThermalInsulation.Groups
                            If group.DataDictionary.ContainsKey(802) Then
                                If group.DataDictionary(802) = "True" Then
                                    is外皮仕様基準 = True
                                    Exit For
                                End If
                            End If

                        Next
                    End If
                End If
            End If

            'グループの設計数調査
            ReDim detailBase(_document.UnitThermalPrimaryEnergy.Groups.Count)
            ' ReDim to Groups.Count gives Count+1 slots, so slot 0 exists even with no groups and
            ' optimizeSort can read master(0). Slots past DatumCount keep a Nothing 地域区分.
            ReDim detail等級5以下(_document.UnitThermalPrimaryEnergy.Groups.Count)

            'パフォーマンス向上
            _document.UnitThermalPrimaryEnergy.PrintingFlg = True
            ' PrintingFlg is True only while the group loop runs; the Finally block resets it even
            ' if reading a group throws.
            Try

                'グループ回数設定
                For Each currentGroup As Belsara.DocumentObjects.Group In _document.UnitThermalPrimaryEnergy.Groups

                    ' Each group is activated before any of its values are read through
                    ' currentGroup.Document.
                    currentGroup.Activate()

                    'ここでグループのフィルタリングを行う
                    Dim isTargetGroup As Boolean = True
                    ' In 変更 mode a group is printed only if some unit in its UnitList has the same
                    ' Text as the CurrentRoom of some ModifyRoom, and ModifyRooms without a
                    ' CurrentRoom are ignored. In other modes every group is printed.
                    If _document.Properties.ProjectFileMode = DocumentObjects.ProjectFileModeKeys.変更 Then
                        isTargetGroup = False
                        For Each room As FENLANIX.AST.DiagramRoom In currentGroup.UnitList
                            For Each moRoom As Belsara.DocumentObjects.ModifyRoom In _document.ModifyRooms

                                If moRoom.CurrentRoom IsNot Nothing Then
                                    If room.Text = moRoom.CurrentRoom.Text Then
                                        isTargetGroup = True
                                        ' Exit For leaves only the inner loop. The outer loop
                                        ' keeps running, but isTargetGroup cannot go back to
                                        ' False.
                                        Exit For
                                    End If
                                End If

                            Next
                        Next
                    End If

                    If isTargetGroup Then
                        ' Every read below goes through this group's own document, so the record
                        ' reflects this group only.
                        Dim one As Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergy = currentGroup.Document.UnitThermalPrimaryEnergy

                        '記載図書の取得
                        If DatumCount = 0 Then
                            '仕上表の記載欄の実行とその処理
                            Dim key As Belsara.DocumentObjects.DescriptionGroupKeys
                            Dim MemoCount As Integer
                            ' Drawings are taken from the グループ1 description of the first included
                            ' group only, and the same list is printed on every page.
                            key = DocumentObjects.DescriptionGroupKeys.グループ1
                            MemoCount = 0
                            With one(key)

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.仕上表) Then
                                    ' A drawing counts only when its stored value's text is
                                    ' exactly "True"; the enum member's name is the text that gets
                                    ' printed.
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.仕上表).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.仕上表.ToString
                                        MemoCount += 1
                                    End If
                                End If

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.平面図) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.平面図).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.平面図.ToString
                                        MemoCount += 1
                                    End If
                                End If
                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.立面図) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.立面図).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.立面図.ToString
                                        MemoCount += 1
                                    End If
                                End If
                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.矩計図) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.矩計図).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.矩計図.ToString
                                        MemoCount += 1
                                    End If
                                End If
                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.設備図) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.設備図).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.設備図.ToString
                                        MemoCount += 1
                                    End If
                                End If

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.建具表) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.建具表).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.建具表.ToString
                                        MemoCount += 1
                                    End If
                                End If

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.計算書) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.計算書).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.計算書.ToString
                                        MemoCount += 1
                                    End If
                                End If

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.温熱係数表) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.温熱係数表).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.温熱係数表.ToString
                                        MemoCount += 1
                                    End If
                                End If

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.断熱範囲図) Then
                                    itemChecked = .Item(Belsara.DocumentObjects.DescriptionItemKeys.断熱範囲図).ToString = "True"
                                    If itemChecked = True Then
                                        memoValues(MemoCount) = Belsara.DocumentObjects.DescriptionItemKeys.断熱範囲図.ToString
                                        MemoCount += 1
                                    End If
                                End If


                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.その他) Then
                                    ' Free-text entries are trimmed and kept only if something is
                                    ' left, so blank or whitespace-only text adds no line.
                                    memoStr = (.Item(Belsara.DocumentObjects.DescriptionItemKeys.その他).ToString).Trim
                                    If memoStr.Length > 0 Then
                                        memoValues(MemoCount) = memoStr
                                        MemoCount += 1
                                    End If
                                End If

                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.その他2) Then
                                    memoStr = (.Item(Belsara.DocumentObjects.DescriptionItemKeys.その他2).ToString).Trim
                                    If memoStr.Length > 0 Then
                                        memoValues(MemoCount) = memoStr
                                        MemoCount += 1
                                    End If
                                End If
                                If .ContainsKey(Belsara.DocumentObjects.DescriptionItemKeys.その他3) Then
                                    memoStr = (.Item(Belsara.DocumentObjects.DescriptionItemKeys.その他3).ToString).Trim
                                    If memoStr.Length > 0 Then
                                        memoValues(MemoCount) = memoStr
                                        MemoCount += 1
                                    End If
                                End If
                            End With

                        End If
                        'メインロジック
                        detailBase(DatumCount).グループ番号 = currentGroup.Number.ToString
                        '等級
                        Dim grade = one.GetIntValue(DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.等級)
                        ' The region is read only for the older layout. Otherwise 地域区分 stays
                        ' Nothing in every record, so optimizeSort sees a single region and breaks
                        ' only every five records.
                        If Not _isOver221001 Then
                            Dim 地域区分 = one.GetIntValue(DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.地域区分)
                            detailBase(DatumCount).地域区分 = 地域区分.ToString
                        End If

                        ' The certificate marks are filled for every grade, grade 1 included.
                        detailBase(DatumCount).認定書等の活用 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用)
                        detailBase(DatumCount).認定書等_活用_住戸部分 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.認定書等_活用_住宅部分)

                        ' For grade 1 every criteria field stays unset, so only the group number,
                        ' region, certificate marks and 自己評価結果 carry values.
                        If grade <> 1 Then
                            Dim is6以上 = True
                            ' From After220401 on, the design value is shown only for grade 6 and
                            ' above. Before that it is shown whenever its display flag is set.
                            ' This matches the note written on each page.
                            If _document.Properties.TimingOfApplication >= DocumentObjects.TimingOfApplicationKeys.After220401 Then
                                Dim intBase = one.GetIntValue(DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.等級)
                                If intBase <= 5 Then
                                    is6以上 = False
                                End If
                            End If
                            '性能基準 
                            detailBase(DatumCount).適用する基準_性能基準 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.適用する基準_性能基準)
                            ' Example: from After220401 on, with the display flag set, grade 5
                            ' leaves the value empty while grade 6 stores it. Before After220401,
                            ' grade 5 stores it as well.
                            If one.GetBoolValue(DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_表示) Then
                                If is6以上 Then
                                    detailBase(DatumCount).適用する基準_一次エネルギー消費量_値 = one.GetValue(DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.適用する基準_一次エネルギー消費量_値)
                                End If
                            End If

                            detailBase(DatumCount).基準1_面積_床面積合計_Web = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_床面積合計_Web)
                            detailBase(DatumCount).基準1_面積_主居室面積_Web = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_主居室面積_Web)
                            detailBase(DatumCount).基準1_面積_その他居室_Web = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_面積_その他居室_Web)

                            detailBase(DatumCount).基準1_外皮_性能基準 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_性能基準)
                            ' Without is外皮仕様基準 this field stays Nothing, and the print step also
                            ' skips its cell.
                            If is外皮仕様基準 Then
                                detailBase(DatumCount).基準1_外皮_仕様基準 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_仕様基準)
                            End If

                            detailBase(DatumCount).基準1_外皮_断熱性能等_Web = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_外皮_断熱性能等_Web)

                            Dim anyWebEquipment As Boolean

                            ' True if any of the twelve Web equipment flags is set. These flags
                            ' are read with GetBoolValue rather than through GetReportCheckMark.
                            anyWebEquipment = one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_暖冷房_暖房方式_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_暖冷房_冷房方式_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_換気_換気設備方式_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_換気_熱交換型換気設備_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_給湯熱源機_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_配管_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_水栓_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_浴槽_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_給湯_太陽熱給湯装置_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_照明_照明設備_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_発電_太陽光発電の採用_Web) _
                                        OrElse one.GetBoolValue(Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準1_発電_コージェネレーション_Web)

                            ' One shared mark stands for all the equipment items. The print step
                            ' copies it into each Web equipment cell in the older layout, or only
                            ' into the heating cell in the shortened one.
                            detailBase(DatumCount).基準1_暖冷房_発電_Web = If(anyWebEquipment, "■", "")

                            '仕様基準
                            detailBase(DatumCount).適用する基準_仕様基準 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.適用する基準_仕様基準)

                            ' Kept apart from the 基準1 envelope marks; they are printed into the
                            ' 基準1 envelope cells only for records with 適用する基準_仕様基準 checked.
                            detailBase(DatumCount).基準2_外皮_適用する基準_性能基準 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_性能基準)
                            detailBase(DatumCount).基準2_外皮_適用する基準_仕様基準 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_外皮_適用する基準_仕様基準)



                            ' The 基準2 equipment marks are collected for every grade other than 1
                            ' but are printed only before After221001.
                            detailBase(DatumCount).基準2_暖冷房_暖房方式_ダクト式セントラル空調機 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_ダクト式セントラル空調機)
                            detailBase(DatumCount).基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油)
                            detailBase(DatumCount).基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス)
                            detailBase(DatumCount).基準2_暖冷房_暖房方式_密閉式石油ストーブ = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_密閉式石油ストーブ)
                            detailBase(DatumCount).基準2_暖冷房_暖房方式_ルームエアコン = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_暖房方式_ルームエアコン)


                            detailBase(DatumCount).基準2_暖冷房_冷房方式_ダクト式セントラル空調機 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_冷房方式_ダクト式セントラル空調機)
                            detailBase(DatumCount).基準2_暖冷房_冷房方式_ルームエアコン = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_暖冷房_冷房方式_ルームエアコン)

                            detailBase(DatumCount).基準2_換気_換気設備方式 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_換気_換気設備方式)
                            detailBase(DatumCount).基準2_換気_熱交換型換気設備 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_換気_熱交換型換気設備)

                            detailBase(DatumCount).基準2_給湯_給湯熱源機_石油 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_給湯_給湯熱源機_石油)
                            detailBase(DatumCount).基準2_給湯_給湯熱源機_ガス = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_給湯_給湯熱源機_ガス)

                            detailBase(DatumCount).基準2_照明_照明設備 = Me.GetReportCheckMark(one, DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.基準2_照明_照明設備)
                        End If

                        '自己評価結果
                        detailBase(DatumCount).自己評価結果 = one.GetValue(DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys.等級)

                        '改ページチェック用のフラグを追加
                        detailBase(DatumCount).pagingFlag = False

                        ' Only included groups advance the counter, so excluded groups leave no
                        ' gap among the filled slots.
                        DatumCount += 1
                    End If
                Next
            Finally
                _document.UnitThermalPrimaryEnergy.PrintingFlg = False
            End Try

            '表示順を再編成する
            detail等級5以下 = optimizeSort(detailBase)

            ' Paging state: cellIndex is the record offset within the page, and pageCount is the
            ' zero-based index of the page being written.
            cellIndex = 0
            FlagsPage = False
            FlagsCellBlank = True
            clearList = New SortedList(Of Integer, Integer)
            '改ページ処理
            '項目の改ページ 
            Dim pageCount As Integer = 0

            ' キー項目の生成
            '外皮仕様基準
            keyCollectionOfEnvironment.Add(CellKeys.適用する基準_仕様基準)
            ' The 基準2 equipment keys join the clear list only in the older layout. The shortened
            ' layout clears only the cell beside 適用する基準_仕様基準.
            If Not _isOver221001 Then
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_暖房方式_ダクト式セントラル空調機)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_暖房方式_密閉式石油ストーブ)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_暖房方式_ルームエアコン)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_冷房方式_ダクト式セントラル空調機)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_暖冷房_冷房方式_ルームエアコン)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_換気_換気設備方式)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_換気_熱交換型換気設備)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_給湯_給湯熱源機_石油)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_給湯_給湯熱源機_ガス)
                keyCollectionOfEnvironment.Add(CellKeys.基準2_照明_照明設備)
            End If

            For n As Integer = 0 To DatumCount - 1
                ' A break is due when optimizeSort flagged the previous record as the last one of
                ' its page.
                If n > 0 AndAlso detail等級5以下(n - 1).pagingFlag Then
                    FlagsPage = True
                End If

                If FlagsPage Or n = 0 Then
                    If FlagsPage = True Then
                        ' FlagsCellBlank and pageCount still describe the page that just ended,
                        ' because both are updated only after this block. Its rows are therefore
                        ' offset by PageRows times that page's index.
                        If FlagsCellBlank Then
                            Dim col As Integer = 0
                            Dim row As Integer = 0

                            For Each item In keyCollectionOfEnvironment
                                ' Example: while finishing the third page pageCount is 2, so the
                                ' row is the key's template row plus 2 * PageRows. The blanked
                                ' cell is 17 columns to the left of the key's cell.
                                row = exSheet.GetRow(CInt(item)) + exSheet.PageRows * pageCount
                                col = exSheet.GetCol(CInt(item))
                                col -= 17
                                clearList.Add(row, col)
                            Next
                        End If
                    End If
                    ' Reset for the new page; any 仕様基準 record on it sets the flag back to False.
                    FlagsCellBlank = True
                    If n <> 0 Then
                        ' The first page already exists, so a page is added and pageCount advanced
                        ' only from the second page on.
                        exSheet.AddPage()
                        SetAssessorsInputCheck(exSheet, False)
                        pageCount += 1
                    End If
                    cellIndex = 0

                    'メモ記載
                    For string_Index = LBound(memoValues) To UBound(memoValues)
                        ' All eleven memo slots are written on every page, and slots not filled
                        ' from the drawings hold Nothing.
                        exSheet.SetValue(CellKeys.記載図書, string_Index, 0, memoValues(string_Index))
                    Next

                    ' The note names grade 6 from After220401 on and grade 5 before it, which
                    ' matches the is6以上 rule used when the value was read.
                    If _document.Properties.TimingOfApplication >= DocumentObjects.TimingOfApplicationKeys.After220401 Then
                        exSheet.SetValue(CellKeys.等級表示値説明, 0, 0, "(等級6の場合に表示する設計一次エネルギー消費量値の表示値については設計内容説明書と同様)")
                    Else
                        exSheet.SetValue(CellKeys.等級表示値説明, 0, 0, "(等級5の場合に表示する設計一次エネルギー消費量値の表示値については設計内容説明書と同様)")
                    End If

                    FlagsPage = False

                End If


                'グループ呼び出し

                If cellIndex = 0 AndAlso Not _isOver221001 Then
                    ' The region is written once per page, with its first record. This works
                    ' because optimizeSort never puts two regions on one page.
                    exSheet.SetValue(CellKeys.地域区分, 0, cellIndex, detail等級5以下(n).地域区分)
                End If
                exSheet.SetValue(CellKeys.グループ番号, 0, cellIndex, detail等級5以下(n).グループ番号)

                exSheet.SetValue(CellKeys.等級, 0, cellIndex, detail等級5以下(n).地域区分)

                '認定書等を活用
                exSheet.SetValue(CellKeys.認定書等_活用, 0, cellIndex, detail等級5以下(n).認定書等の活用)

                '住戸部分に対して採用
                exSheet.SetValue(CellKeys.認定書等_活用_住戸部分, 0, cellIndex, detail等級5以下(n).認定書等_活用_住戸部分)

                '適用する基準 （１）性能基準
                exSheet.SetValue(CellKeys.適用する基準_性能基準, 0, cellIndex, detail等級5以下(n).適用する基準_性能基準)

                '設計一次エネルギー消費量（ＭＪ／年）値
                exSheet.SetValue(CellKeys.適用する基準_一次エネルギー消費量_値, 0, cellIndex, detail等級5以下(n).適用する基準_一次エネルギー消費量_値)

                '基準1 面積等　＊指定小規模建築物以外
                '床面積の合計 [m2]
                exSheet.SetValue(CellKeys.基準1_面積_床面積合計_Web, 0, cellIndex, detail等級5以下(n).基準1_面積_床面積合計_Web)

                '主たる居室の面積 [m2]
                exSheet.SetValue(CellKeys.基準1_面積_主居室面積_Web, 0, cellIndex, detail等級5以下(n).基準1_面積_主居室面積_Web)

                'その他居室の面積 [m2]
                exSheet.SetValue(CellKeys.基準1_面積_その他居室_Web, 0, cellIndex, detail等級5以下(n).基準1_面積_その他居室_Web)

                '基準1 外皮
                '1．共同住宅・長屋等部位の省略　Webの場合
                '断熱性能等
                If detail等級5以下(n).適用する基準_性能基準 = "■" Then
                    ' The 基準1 envelope performance mark is printed only for records that use 性能基準.
                    exSheet.SetValue(CellKeys.基準1_外皮_性能基準, 0, cellIndex, detail等級5以下(n).基準1_外皮_性能基準)
                End If

                If is外皮仕様基準 Then
                    If detail等級5以下(n).基準1_外皮_仕様基準 = "■" Then
                        exSheet.SetValue(CellKeys.基準1_外皮_仕様基準, 0, cellIndex, detail等級5以下(n).基準1_外皮_仕様基準)
                    End If
                End If


                exSheet.SetValue(CellKeys.基準1_外皮_断熱性能等_Web, 0, cellIndex, detail等級5以下(n).基準1_外皮_断熱性能等_Web)

                '基準1　暖冷房
                If _isOver221001 Then
                    exSheet.SetValue(CellKeys.基準1_暖冷房_暖房方式_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                Else
                    exSheet.SetValue(CellKeys.基準1_暖冷房_暖房方式_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_暖冷房_冷房方式_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)

                    exSheet.SetValue(CellKeys.基準1_換気_換気設備方式_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_換気_熱交換型換気設備_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)

                    exSheet.SetValue(CellKeys.基準1_給湯_給湯熱源機_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_給湯_配管_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_給湯_水栓_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_給湯_浴槽_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_給湯_太陽熱給湯装置_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)

                    exSheet.SetValue(CellKeys.基準1_照明_照明設備_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)

                    exSheet.SetValue(CellKeys.基準1_発電_太陽光発電の採用_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                    exSheet.SetValue(CellKeys.基準1_発電_コージェネレーション_Web, 0, cellIndex, detail等級5以下(n).基準1_暖冷房_発電_Web)
                End If

                '仕様基準
                exSheet.SetValue(CellKeys.適用する基準_仕様基準, 0, cellIndex, detail等級5以下(n).適用する基準_仕様基準)

                '基準2_1 仕様基準に合格している場合
                If detail等級5以下(n).適用する基準_仕様基準 = "■" Then
                    ' A single 仕様基準 record is enough to keep this page's 仕様基準 cells from being
                    ' cleared.
                    FlagsCellBlank = False
                End If

                ' For 仕様基準 records the envelope cells are rewritten with the 基準2 marks, which
                ' replace whatever the 基準1 steps above wrote there.
                If detail等級5以下(n).適用する基準_仕様基準 = "■" Then
                    '外皮
                    exSheet.SetValue(CellKeys.基準1_外皮_性能基準, 0, cellIndex, detail等級5以下(n).基準2_外皮_適用する基準_性能基準)
                    exSheet.SetValue(CellKeys.基準1_外皮_仕様基準, 0, cellIndex, detail等級5以下(n).基準2_外皮_適用する基準_仕様基準)
                End If


                ' Older layout only, the same condition under which these keys were added to
                ' keyCollectionOfEnvironment.
                If Not _isOver221001 Then
                    '基準2_1 暖冷房
                    '暖房方式
                    exSheet.SetValue(CellKeys.基準2_暖冷房_暖房方式_ダクト式セントラル空調機, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_暖房方式_ダクト式セントラル空調機)
                    exSheet.SetValue(CellKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油)
                    exSheet.SetValue(CellKeys.基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス)
                    exSheet.SetValue(CellKeys.基準2_暖冷房_暖房方式_密閉式石油ストーブ, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_暖房方式_密閉式石油ストーブ)
                    exSheet.SetValue(CellKeys.基準2_暖冷房_暖房方式_ルームエアコン, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_暖房方式_ルームエアコン)

                    '冷房方式
                    exSheet.SetValue(CellKeys.基準2_暖冷房_冷房方式_ダクト式セントラル空調機, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_冷房方式_ダクト式セントラル空調機)
                    exSheet.SetValue(CellKeys.基準2_暖冷房_冷房方式_ルームエアコン, 0, cellIndex, detail等級5以下(n).基準2_暖冷房_冷房方式_ルームエアコン)

                    '基準2 換気
                    exSheet.SetValue(CellKeys.基準2_換気_換気設備方式, 0, cellIndex, detail等級5以下(n).基準2_換気_換気設備方式)
                    exSheet.SetValue(CellKeys.基準2_換気_熱交換型換気設備, 0, cellIndex, detail等級5以下(n).基準2_換気_熱交換型換気設備)
                    '基準2 給湯
                    exSheet.SetValue(CellKeys.基準2_給湯_給湯熱源機_石油, 0, cellIndex, detail等級5以下(n).基準2_給湯_給湯熱源機_石油)
                    exSheet.SetValue(CellKeys.基準2_給湯_給湯熱源機_ガス, 0, cellIndex, detail等級5以下(n).基準2_給湯_給湯熱源機_ガス)
                    '照明設備
                    exSheet.SetValue(CellKeys.基準2_照明_照明設備, 0, cellIndex, detail等級5以下(n).基準2_照明_照明設備)
                End If

                '性能基準
                exSheet.SetValue(CellKeys.自己評価結果, 0, cellIndex, detail等級5以下(n).自己評価結果)

                ' Each record takes four units of offset, so the five records of a page sit at 0,
                ' 4, 8, 12 and 16.
                cellIndex = cellIndex + 4
            Next
            ' The last page never reaches a break, so its clear check happens here. With no
            ' records at all, page 0 is cleared this way and no memos or note are written.
            If FlagsCellBlank Then
                Dim row As Integer = 0
                Dim col As Integer = 0

                For Each item In keyCollectionOfEnvironment
                    row = exSheet.GetRow(CInt(item)) + exSheet.PageRows * pageCount
                    col = exSheet.GetCol(CInt(item))
                    col -= 17
                    clearList.Add(row, col)
                Next
            End If
            ' Clearing runs after every value has been written, so it wins over any value placed
            ' in the same cells.
            clearSpecificationRow(exSheet, clearList)

            Return True
        End Function

        ''' <summary>
        ''' Blanks each collected cell by absolute address. Entries come in ascending row order
        ''' because clearList is a SortedList.
        ''' </summary>
        Private Sub clearSpecificationRow(ByVal exSheet As Belsara.VirtualExcel.ExcelSheet, ByVal clearList As SortedList(Of Integer, Integer))
            For Each entry In clearList
                Dim row As Integer = entry.Key
                Dim col As Integer = entry.Value
                exSheet.SetValueByAddress(row, col, "")
            Next
        End Sub

        ''' <summary>
        ''' Turns a stored boolean into the sheet's check mark: "■" when set, otherwise an empty
        ''' string. The print step compares fields against "■".
        ''' </summary>
        Protected Function GetReportCheckMark(ByVal doc As Belsara.DocumentObjects.GroupDocumentBase,
                                                        ByVal key As Belsara.DocumentObjects.DocumentUnitThermalPrimaryEnergyKeys) As String
            If doc.BaseGetBoolValue(key) Then
                Return "■"
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Regroups records by 地域区分 while keeping their order. Each pass takes the records whose
        ''' region matches the first remaining one and defers the rest to the next pass. pagingFlag
        ''' is set on every fifth record of a pass and on a pass's last record, so a page holds one
        ''' region and at most five records. Example: regions 6,5,6,6,5 at indices 0 to 4 give the
        ''' order 0,2,3,1,4, with breaks after 3 and after 4.
        ''' </summary>
        Private Function optimizeSort(ByVal master As PrintSheetOfUnitThermalPrimaryEnergy.details()) As PrintSheetOfUnitThermalPrimaryEnergy.details()
            '' 表示順最適化
            Dim buildArray(UBound(master)) As PrintSheetOfUnitThermalPrimaryEnergy.details

            ' itemCount is the upper bound, not the count, so the loop below covers every slot,
            ' unused ones included. Unused slots sit at the end of master and are therefore placed
            ' after every filled record.
            Dim itemCount = UBound(master)
            Dim buildIndex As Integer = 0
            Dim loopCounter As Integer = 0
            Dim pageCounter As Integer = 0

            Dim currentSortValue As String

            Dim oldList As New List(Of Integer)
            Dim newList As New List(Of Integer)

            ' master(0) exists because the caller's array always has at least one slot.
            currentSortValue = master(0).地域区分
            For itemIndex = 0 To itemCount
                oldList.Add(itemIndex)
            Next

            Do While oldList.Count <> 0

                If currentSortValue = master(oldList(0)).地域区分 Then
                    ' ヘッダの表示順が一致する場合はここにセットしてあげる
                    buildArray(buildIndex) = master(oldList(0))
                    buildIndex += 1
                    pageCounter += 1
                Else
                    newList.Add(oldList(0))
                End If
                oldList.RemoveAt(0)

                ' Counts placed records only and is reset at each pass end, so a new region always
                ' starts a fresh page count.
                If pageCounter = recordsOfPage Then
                    ' 改ページ実行が発生する場合
                    buildArray(buildIndex - 1).pagingFlag = True
                    pageCounter = 0
                End If

                ' 元リスト内の全てのデータの書き出しを完了したか否か
                If oldList.Count = 0 And newList.Count > 0 Then
                    buildArray(buildIndex - 1).pagingFlag = True
                    pageCounter = 0
                    ' The deferred records become the next pass, led by the region of the first of
                    ' them.
                    oldList = newList
                    newList = New List(Of Integer)
                    currentSortValue = master(oldList(0)).地域区分
                End If
            Loop
            Return buildArray
        End Function

        ''' <summary>
        ''' Only the paper size is set, taken from the book's PaperSizeName.
        ''' </summary>
        Public Overrides Sub UpdateWorkSheet(ByVal workSheet As Belsara.ExcelLateBinding.WorkSheet)
            'ページ設定
            SetPaperSize(workSheet, Me.BookBase.PaperSizeName)
        End Sub

    End Class
End Namespace
