Imports System.Xml
Imports Belsara.DocumentObjects
Imports N = FENLANIX.AST.SupportToolNodeName
Imports S = Belsara.DocumentObjects.DocumentApplicationSummaryKeys
Imports B = Belsara.DocumentObjects.DocumentApplicationBuildingKeys

''' <summary>
''' 確認申請書作成ツール取込データ(申請用 XML ファイル)の出力。
''' 要素は確認申請ツールのデータの取り込み(ApplicationContainer.ImportXMLApplicationDocument)が読む
''' SupportToolNodeName の名前と構成で、値はアクティブな物件の申請情報から書く。入力の無い項目は書かない。
''' </summary>
Public Class OutputXmlDocument

    ''' <summary>建築主の項目(その他の建築主も同じ順)</summary>
    Private Shared ReadOnly OwnerNames As String() = {N.建築主_会社名カナ, N.建築主_会社名, N.建築主_氏名カナ, N.建築主_氏名, N.建築主_郵便番号, N.建築主_都道府県, N.建築主_市区郡, N.建築主_区町村, N.建築主_番地, N.建築主_電話番号}
    ''' <summary>設計者・工事監理者の項目</summary>
    Private Shared ReadOnly ArchitectNames As String() = {N.代設監_種別, N.代設監_建設業許可, N.代設監_登録番号, N.代設監_氏名, N.代設監_事務所種別, N.代設監_事務所建設業許可, N.代設監_事務所登録番号, N.代設監_事務所名, N.代設監_郵便番号, N.代設監_都道府県, N.代設監_市区郡, N.代設監_区町村, N.代設監_番地, N.代設監_電話番号}
    ''' <summary>その他の設計者・工事監理者の項目の順</summary>
    Private Shared ReadOnly OtherArchitectNames As String() = {N.代設監_氏名, N.代設監_種別, N.代設監_建設業許可, N.代設監_登録番号, N.代設監_事務所名, N.代設監_事務所種別, N.代設監_事務所建設業許可, N.代設監_事務所登録番号, N.代設監_郵便番号, N.代設監_都道府県, N.代設監_市区郡, N.代設監_区町村, N.代設監_番地, N.代設監_電話番号}
    ''' <summary>工事施工者の項目</summary>
    Private Shared ReadOnly BuilderNames As String() = {N.施工_氏名, N.施工_建設業許可, N.施工_登録番号, N.施工_営業所名, N.施工_郵便番号, N.施工_都道府県, N.施工_市区郡, N.施工_区町村, N.施工_番地, N.施工_電話番号}
    ''' <summary>その他の工事施工者の項目の順</summary>
    Private Shared ReadOnly OtherBuilderNames As String() = {N.施工_営業所名, N.施工_氏名, N.施工_建設業許可, N.施工_登録番号, N.施工_郵便番号, N.施工_都道府県, N.施工_市区郡, N.施工_区町村, N.施工_番地, N.施工_電話番号}
    ''' <summary>地名地番・住居表示の項目</summary>
    Private Shared ReadOnly AddressNames As String() = {N.三面_都道府県, N.三面_市区郡, N.三面_区町村, N.三面_番地}
    ''' <summary>都市計画区域の値ごとの、内・準・外・市街化・調整・非設定の別(取り込みの逆)</summary>
    Private Shared ReadOnly CityPlanningFlags As New Dictionary(Of String, String) From {{"1", "100000"}, {"2", "100100"}, {"3", "100010"}, {"23", "100110"}, {"4", "100001"}, {"5", "010000"}, {"6", "001000"}}
    ''' <summary>防火地域の値ごとの、防火・準防火・指定なしの別(取り込みの逆)</summary>
    Private Shared ReadOnly FireZoneFlags As String() = {"", "100", "010", "001", "110", "101", "011", "111"}

    Private ReadOnly _root As Root

    Public Sub New(ByVal root As Root)
        Me._root = root
    End Sub

    ''' <summary>
    ''' アクティブな物件の申請情報を fileName に XML で書く。
    ''' </summary>
    Public Sub outputXmlFile(ByVal fileName As String)
        Dim summary As DocumentBase = Me._root.ActiveDocument.ApplicationSummary
        Dim building As DocumentBase = Me._root.ActiveDocument.ApplicationBuilding
        Dim construction As DocumentBase = Me._root.ActiveDocument.ApplicationConstructionOutline
        Dim xml As New XmlDocument()
        xml.AppendChild(xml.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        Dim top As XmlNode = xml.AppendChild(xml.CreateElement(N.申請書))
        ' Both basic-information values are written as a fixed "1" for every output. The second
        ' call finds the 基本情報 element the first call made, so both values end up under one parent.
        Add(top, N.基本情報 & "/" & N.基本_区分, "1")
        Add(top, N.基本情報 & "/" & N.基本_種別, "1")
        ' Every application section hangs under this element. Put and Add create sections such as
        ' 第一面 on first use and reuse them after that, so the order of the calls below sets the
        ' order of elements in the file.
        Dim app As XmlElement = Add(top, N.確認申請書_建築物)

        '第一面
        Put(app, N.第一面 & "/" & N.申請者, summary, {N.申請者_会社名, N.申請者_氏名}, {S.申請者会社名, S.申請者氏名})
        ' The array holds company and name pairs, one pair per applicant. With i = 2 the loop
        ' reads indexes 4 and 5 (申請者３会社名, 申請者３氏名) and writes them as entry number 3.
        Dim applicants As S() = {S.申請者１会社名, S.申請者１氏名, S.申請者２会社名, S.申請者２氏名, S.申請者３会社名, S.申請者３氏名, S.申請者４会社名, S.申請者４氏名, S.申請者５会社名, S.申請者５氏名}
        For i As Integer = 0 To 4
            Put(app, N.第一面 & "/" & N.その他の申請者, summary, {N.申請者_会社名, N.申請者_氏名}, {applicants(i * 2), applicants(i * 2 + 1)}, N.他の申請者, i + 1)
        Next

        '第二面
        Put(app, N.第二面 & "/" & N.建築主, summary, OwnerNames, {S.建築主会社名フリガナ, S.建築主会社名, S.建築主氏名フリガナ, S.建築主氏名, S.建築主郵便番号, S.建築主都道府県, S.建築主市区郡, S.建築主区町村, S.建築主番地, S.建築主電話番号})
        ' Each start key opens a run of consecutive keys, one for each name in OwnerNames. The
        ' entries are numbered 2 to 6.
        PutOthers(app, N.その他の建築主, N.他の建築主, summary, OwnerNames, {S.建築主１会社名フリガナ, S.建築主２会社名フリガナ, S.建築主３会社名フリガナ, S.建築主４会社名フリガナ, S.建築主５会社名フリガナ})
        ' The agent uses a subset of the architect element names, and its keys are listed in the
        ' same order as those names.
        Put(app, N.第二面 & "/" & N.代理者, summary, {N.代設監_氏名, N.代設監_事務所名, N.代設監_郵便番号, N.代設監_都道府県, N.代設監_市区郡, N.代設監_区町村, N.代設監_番地, N.代設監_電話番号},
            {S.代理者氏名, S.代理者会社名, S.代理者郵便番号, S.代理者都道府県, S.代理者市区郡, S.代理者区町村, S.代理者番地, S.代理者電話番号})
        Put(app, N.第二面 & "/" & N.設計者, summary, ArchitectNames, {S.設計者資格, S.設計者資格入力, S.設計者登録, S.設計者氏名, S.設計者事務所資格, S.設計者事務所名入力, S.設計者知事登録, S.設計者事務所名, S.設計者郵便番号, S.設計者都道府県, S.設計者市区郡, S.設計者区町村, S.設計者番地, S.設計者電話番号})
        PutOthers(app, N.その他の設計者, N.他の設計者, summary, OtherArchitectNames, {S.設計者１氏名, S.設計者２氏名, S.設計者３氏名, S.設計者４氏名, S.設計者５氏名})
        ' This writes the remark directly under 第二面. Because it comes after the designer calls and
        ' before the supervisor calls, the remark element falls between those two groups in the
        ' file.
        Put(app, N.第二面, summary, {N.備考_名称or工事名}, {S.申請者等備考})
        Put(app, N.第二面 & "/" & N.工事監理者, summary, ArchitectNames, {S.工事監理者資格, S.工事監理者資格入力, S.工事監理者登録, S.工事監理者氏名, S.工事監理者事務所資格, S.工事監理者事務所名入力, S.工事監理者知事登録, S.工事監理者事務所名, S.工事監理者郵便番号, S.工事監理者都道府県, S.工事監理者市区郡, S.工事監理者区町村, S.工事監理者番地, S.工事監理者電話番号})
        PutOthers(app, N.その他の工事監理者, N.他の監理者, summary, OtherArchitectNames, {S.工事監理者１氏名, S.工事監理者２氏名, S.工事監理者３氏名, S.工事監理者４氏名, S.工事監理者５氏名})
        Put(app, N.第二面 & "/" & N.工事施工者, summary, BuilderNames, {S.工事施工者氏名, S.工事施工者建設業の許可, S.工事施工者建設業番号, S.工事施工者会社名, S.工事施工者郵便番号, S.工事施工者都道府県, S.工事施工者市区郡, S.工事施工者区町村, S.工事施工者番地, S.工事施工者電話番号})
        PutOthers(app, N.その他の工事施工者, N.他の施工者, summary, OtherBuilderNames, {S.工事施工者１会社名, S.工事施工者２会社名, S.工事施工者３会社名, S.工事施工者４会社名, S.工事施工者５会社名})

        '第三面
        Put(app, N.第三面 & "/" & N.地名地番, building, AddressNames, {B.地名都道府県, B.地名市区郡, B.地名区町村, B.地名番地})
        Put(app, N.第三面 & "/" & N.住居表示, building, AddressNames, {B.表示都道府県, B.表示市区郡, B.表示区町村, B.表示番地})
        Dim flags As String = Nothing
        ' Each character of the six-character flag string becomes one element. The value "23"
        ' gives "100110", which means 都市計画区域内 = 1, 準 = 0, 外 = 0, 市街化 = 1, 調整 = 1, 非設定 = 0. A value
        ' that is not in the table writes no area element.
        If CityPlanningFlags.TryGetValue(building.GetValue(B.都市計画区域), flags) Then
            Dim area As XmlElement = Add(app, N.第三面 & "/" & N.都市計画区域の内外の別等)
            Add(area, N.都市計画区域内, flags(0))
            Add(area, N.準都市計画区域内, flags(1))
            Add(area, N.都市計画区域及び準都市計画区域外, flags(2))
            Dim division As XmlElement = Add(area, N.都市計画区域区分)
            Add(division, N.市街化区域, flags(3))
            Add(division, N.市街化調整区域, flags(4))
            Add(division, N.区域区分非設定, flags(5))
        End If
        Dim fireZone As Integer = building.GetIntValue(B.防火地域)
        ' Index 0 is excluded by the check above, so the valid values are 1 to 7. The value 5
        ' gives "101", which means 防火地域 = 1, 準防火地域 = 0, 指定なし = 1. A value of 0 or one past the
        ' table writes nothing.
        If fireZone > 0 AndAlso fireZone < FireZoneFlags.Length Then
            Dim zone As XmlElement = Add(app, N.第三面 & "/" & N.防火地域)
            Add(zone, N.防火地域, FireZoneFlags(fireZone)(0))
            Add(zone, N.準防火地域, FireZoneFlags(fireZone)(1))
            Add(zone, N.指定なし, FireZoneFlags(fireZone)(2))
        End If
        Put(app, N.第三面, building, {N.敷地面積合計, N.建築面積建築物全体合計, N.延べ面積申請部分}, {B.敷地面積, B.建築面積, B.延べ面積})
        ' Only these two building styles write a main-use code. Any other style leaves 主要用途_区分
        ' out.
        Select Case building.GetValue(B.建て方)
            Case "長屋"
                Add(app, N.第三面 & "/" & N.主要用途_区分, "08020")
            Case "共同住宅等"
                Add(app, N.第三面 & "/" & N.主要用途_区分, "08030")
        End Select
        Put(app, N.第三面 & "/" & N.建築物の高さ等, building, {N.最高の高さ, N.階数_地上, N.階数_地下}, {B.最高の高さ, B.地上, B.地下})
        ' Because the path is empty, 第四面軒高さ is written directly under the application element, not
        ' under 第三面.
        Put(app, "", building, {N.第四面軒高さ}, {B.最高の軒の高さ})

        '工事の予定年月日(yyyy/MM/dd を yyyyMMdd で)
        Put(app, N.第三面, construction, {N.工事着手予定年月日, N.工事完了予定年月日}, {DocumentApplicationConstructionOutlineKeys.工事着手年月日, DocumentApplicationConstructionOutlineKeys.工事完了予定年月日})
        ' Keys start at 200 and go up in steps of 10, stopping at the largest key present. An
        ' empty dictionary gives 0 through DefaultIfEmpty, so the loop does not run. Key k is the
        ' date and k+1 is the process. Key 220 becomes entry number (220-200)\10+1 = 3. A missing
        ' slot is skipped but the numbers do not close up, so entries 1 and 3 can appear with no
        ' 2.
        For key As Integer = 200 To construction.DataDictionary.Keys.DefaultIfEmpty().Max() Step 10
            Put(app, N.第三面 & "/" & N.特定工程工事終了予定年月日, construction, {N.予定年月日, N.特定工程}, {key, key + 1}, N.特定工程工事終了予定年月日, (key - 200) \ 10 + 1)
        Next

        xml.Save(fileName)
    End Sub

    ''' <summary>
    ''' path ("/" 区切り、途中の要素はあれば使う)の要素を parent の下に新しく作る。value があれば値として書く。
    ''' </summary>
    Private Shared Function Add(ByVal parent As XmlNode, ByVal path As String, Optional ByVal value As String = Nothing) As XmlElement
        ' Every path segment except the last is looked up by name under the current parent, and
        ' only created when missing. The last segment is always appended as a new element, so
        ' repeated calls with the same path produce sibling elements.
        Dim names As String() = path.Split("/"c)
        For i As Integer = 0 To names.Length - 2
            parent = If(parent.SelectSingleNode(names(i)), parent.AppendChild(parent.OwnerDocument.CreateElement(names(i))))
        Next
        Dim element As XmlElement = DirectCast(parent.AppendChild(parent.OwnerDocument.CreateElement(names.Last())), XmlElement)
        ' A value of Nothing or empty leaves the element with no text, but the element is still
        ' created.
        If Not String.IsNullOrEmpty(value) Then element.InnerText = value
        Return element
    End Function

    ''' <summary>
    ''' store に入力のある keys の項目を names の要素で path の下に書く(path が "" なら parent の下)。
    ''' entryName があれば path の下に番号 number の項目を一つ作ってその下に書く。資格の種別は 1、2 を一級、二級で、
    ''' 年月日は区切りの "/" を除いて書く。
    ''' </summary>
    Private Shared Sub Put(ByVal parent As XmlElement, ByVal path As String, ByVal store As DocumentBase, ByVal names As String(), ByVal keys As Integer(), Optional ByVal entryName As String = Nothing, Optional ByVal number As Integer = 0)
        ' When none of the keys has data, nothing is written, not even the section element.
        If Not keys.Any(Function(k) store.DataDictionary.ContainsKey(k)) Then Return
        Dim node As XmlNode = parent
        ' Without entryName, the existing path element is reused. With entryName, the path is
        ' found or made, and then a new entry element is appended under it on each call.
        If path <> "" Then node = If(entryName Is Nothing, If(parent.SelectSingleNode(path), Add(parent, path)), Add(If(parent.SelectSingleNode(path), Add(parent, path)), entryName))
        ' The entry number is written before the data items, so it becomes the entry's first
        ' child.
        If entryName IsNot Nothing Then Add(node, N.番号, number.ToString())
        For i As Integer = 0 To keys.Length - 1
            If store.DataDictionary.ContainsKey(keys(i)) Then
                Dim value As String = store.GetValue(keys(i))
                If names(i) = N.代設監_種別 OrElse names(i) = N.代設監_事務所種別 Then
                    ' Only the codes "1" and "2" map to 一級 and 二級. Any other code turns into an
                    ' empty element.
                    value = If(value = "1", "一級", If(value = "2", "二級", ""))
                ElseIf names(i) = N.工事着手予定年月日 OrElse names(i) = N.工事完了予定年月日 OrElse names(i) = N.予定年月日 Then
                    value = value.Replace("/", "")
                End If
                ' A key that is present is always written, even when its value turns out empty.
                Add(node, names(i), value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' その他の建築主等(番号 2 から 6、各項目は開始キーから連続するキー)を第二面の section の下に書く。
    ''' </summary>
    Private Shared Sub PutOthers(ByVal parent As XmlElement, ByVal section As String, ByVal entryName As String, ByVal store As DocumentBase, ByVal names As String(), ByVal startKeys As S())
        For i As Integer = 0 To startKeys.Length - 1
            Dim start As Integer = startKeys(i)
            ' With the ten owner names and start key k, the entry reads keys k to k+9. The loop
            ' index i becomes entry number i+2, so the first additional party is number 2.
            Put(parent, N.第二面 & "/" & section, store, names, Enumerable.Range(start, names.Length).ToArray(), entryName, i + 2)
        Next
    End Sub

End Class
