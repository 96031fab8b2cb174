Imports Belsara.PrintDocumentObjects
Imports Keys = Belsara.DocumentObjects.DocumentLongTermApplicationKeys

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LongTermApplication
    Inherits LongTermWorkPageFormBase

    ''' <summary>
    ''' 認定申請書の様式を指定してページを作成します。指定した様式の第一面・第二面だけを表示します。
    ''' </summary>
    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys, ByVal applianceType As LongTermApplianceTypes)
        MyBase.New(root, containerKeyValue)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        InitializeControlDesignSettings(Me)

        _longTermApplianceType = applianceType
        _1containerFirstSidePanel.Visible = (applianceType = LongTermApplianceTypes.No1)
        _1containerSecondSidePanel.Visible = (applianceType = LongTermApplianceTypes.No1)
        _4containerFirstSidePanel.Visible = (applianceType = LongTermApplianceTypes.No4)
        _4containerSecondSidePanel.Visible = (applianceType = LongTermApplianceTypes.No4)

        AddHandler _1applyLawChecbox.CheckedChanged, AddressOf _ApplyLawChecbox_CheckedChanged
        AddHandler _4applyLawChecbox.CheckedChanged, AddressOf _ApplyLawChecbox_CheckedChanged
    End Sub

#Region " Show values of document "

    ''' <summary>
    ''' 文書に保存された値をコントロールに表示します（StorePage の逆）。
    ''' </summary>
    Private Sub SetData()
        With _document.LongTermApplication
            Select Case _longTermApplianceType
                Case LongTermApplianceTypes.No1
                    SetDate(_1scheduledApplicationDate, .GetValue(Keys.申請日))
                    _1destinationTextbox.Text = .GetValue(Keys.宛名)
                    _1applicantAddressTextbox1.Text = .GetValue(Keys.申請者住所1)
                    _1applicantAddressTextbox2.Text = .GetValue(Keys.申請者住所2)
                    _1applicantNameTextbox.Text = .GetValue(Keys.申請者会社名)
                    _1nameTextbox.Text = .GetValue(Keys.申請者氏名)
                    SetCheckPair(.GetValue(Keys.確認の特例), _1specialConfiCheckbox, _1noSpecialConfiCheckbox)
                    SetCheckPair(.GetValue(Keys.法律の適用), _1applyLawChecbox, _1notApplyLawChecbox)
                    _1maintenanceAfterConstructionTextbox1.Text = .GetValue(Keys.建築後の維持保全1)
                    _1maintenanceAfterConstructionTextbox2.Text = .GetValue(Keys.建築後の維持保全2)
                    _1maintenanceAfterConstructionTextbox3.Text = .GetValue(Keys.建築後の維持保全3)
                    _1architecturalFundingPlanTextbox1.Text = .GetValue(Keys.建築資金計画1)
                    _1architecturalFundingPlanTextbox2.Text = .GetValue(Keys.建築資金計画2)
                    _1architecturalFundingPlanTextbox3.Text = .GetValue(Keys.建築資金計画3)
                    SetDate(_1constructionStartDate, .GetValue(Keys.工事の着手予定年月日))
                    SetDate(_1completionDate, .GetValue(Keys.工事の完了予定年月日))

                Case LongTermApplianceTypes.No4
                    SetDate(_4scheduledApplicationDate, .GetValue(Keys.申請日))
                    _4destinationTextbox.Text = .GetValue(Keys.宛名)
                    _4applicantAddressTextbox1.Text = .GetValue(Keys.申請者住所1)
                    _4applicantAddressTextbox2.Text = .GetValue(Keys.申請者住所2)
                    _4applicantNameTextbox.Text = .GetValue(Keys.申請者会社名)
                    _4nameTextbox.Text = .GetValue(Keys.申請者氏名)
                    SetCheckPair(.GetValue(Keys.確認の特例), _4specialConfiCheckbox, _4noSpecialConfiCheckbox)
                    SetCheckPair(.GetValue(Keys.法律の適用), _4applyLawChecbox, _4notApplyLawChecbox)
                    SetCheckPair(.GetValue(Keys.マンションの管理の適正化), _4apartmentManageCheckbox, _4noApartmentManageCheckbox)
                    _4maintenanceAfterConstructionTextbox1.Text = .GetValue(Keys.建築後の維持保全1)
                    _4maintenanceAfterConstructionTextbox2.Text = .GetValue(Keys.建築後の維持保全2)
                    _4maintenanceAfterConstructionTextbox3.Text = .GetValue(Keys.建築後の維持保全3)
                    _4architecturalFundingPlanTextbox1.Text = .GetValue(Keys.建築資金計画1)
                    _4architecturalFundingPlanTextbox2.Text = .GetValue(Keys.建築資金計画2)
                    _4architecturalFundingPlanTextbox3.Text = .GetValue(Keys.建築資金計画3)
                    SetDate(_4constructionStartDate, .GetValue(Keys.工事の着手予定年月日))
                    SetDate(_4completionDate, .GetValue(Keys.工事の完了予定年月日))
            End Select

            ' StorePage はこれらを様式によらず保存するので、様式によらず表示する
            _1maintenanceAfterConstructionTextbox4.Text = .GetValue(Keys.建築後の維持保全4)
            _1fundingPlanForMaintenanceTextbox1.Text = .GetValue(Keys.維持保全資金計画1)
            _1fundingPlanForMaintenanceTextbox2.Text = .GetValue(Keys.維持保全資金計画2)
            _1fundingPlanForMaintenanceTextbox3.Text = .GetValue(Keys.維持保全資金計画3)
            _4AdminDecision.Text = .GetValue(Keys.管理者等の決定の予定時期)

            _applicant2AddressTextbox1.Text = .GetValue(Keys.申請者2住所1)
            _applicant2AddressTextbox2.Text = .GetValue(Keys.申請者2住所2)
            _applicant2NameTextbox1.Text = .GetValue(Keys.申請者2氏名1)
            _applicant2NameTextbox2.Text = .GetValue(Keys.申請者2氏名2)
            _applicant3AddressTextbox1.Text = .GetValue(Keys.申請者3住所1)
            _applicant3AddressTextbox2.Text = .GetValue(Keys.申請者3住所2)
            _applicant3NameTextbox1.Text = .GetValue(Keys.申請者3氏名1)
            _applicant3NameTextbox2.Text = .GetValue(Keys.申請者3氏名2)
            _applicant4AddressTextbox1.Text = .GetValue(Keys.申請者4住所1)
            _applicant4AddressTextbox2.Text = .GetValue(Keys.申請者4住所2)
            _applicant4NameTextbox1.Text = .GetValue(Keys.申請者4氏名1)
            _applicant4NameTextbox2.Text = .GetValue(Keys.申請者4氏名2)
            _applicant5AddressTextbox1.Text = .GetValue(Keys.申請者5住所1)
            _applicant5AddressTextbox2.Text = .GetValue(Keys.申請者5住所2)
            _applicant5NameTextbox1.Text = .GetValue(Keys.申請者5氏名1)
            _applicant5NameTextbox2.Text = .GetValue(Keys.申請者5氏名2)
            _applicant6AddressTextbox1.Text = .GetValue(Keys.申請者6住所1)
            _applicant6AddressTextbox2.Text = .GetValue(Keys.申請者6住所2)
            _applicant6NameTextbox1.Text = .GetValue(Keys.申請者6氏名1)
            _applicant6NameTextbox2.Text = .GetValue(Keys.申請者6氏名2)

            _proxyCompanyTextbox1.Text = .GetValue(Keys.委任先会社名1)
            _proxyCompanyTextbox2.Text = .GetValue(Keys.委任先会社名2)
            _proxyNameTextBox.Text = .GetValue(Keys.委任先氏名)
            _proxyAdressTextBox1.Text = .GetValue(Keys.委任先住所1)
            _proxyAdressTextBox2.Text = .GetValue(Keys.委任先住所2)
            SetDate(_poaDate, .GetValue(Keys.委任日))
            _poaAdressTextBox1.Text = .GetValue(Keys.委任元住所1)
            _poaAdressTextBox2.Text = .GetValue(Keys.委任元住所2)
            _poaNameTextBox1.Text = .GetValue(Keys.委任元氏名1)
            _poaNameTextBox2.Text = .GetValue(Keys.委任元氏名2)
        End With
    End Sub

    ''' <summary>
    ''' 有・無のチェックボックスの組に "True"/"False" を表示します。未保存ならどちらもチェックしません。
    ''' </summary>
    Private Shared Sub SetCheckPair(ByVal value As String, ByVal yesCheckBox As CheckBox, ByVal noCheckBox As CheckBox)
        yesCheckBox.Checked = (value = "True")
        noCheckBox.Checked = (value = "False")
    End Sub

    ''' <summary>
    ''' 保存された日付を表示します。日付でなければ現在の表示のままです。
    ''' </summary>
    Private Shared Sub SetDate(ByVal picker As DateTimePicker, ByVal value As String)
        If IsDate(value) Then
            picker.Value = CDate(value)
        End If
    End Sub

#End Region

#Region " Layout "

    Private Sub InitializeComponent()
        Dim formFlowPanel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoSize = True}
        Me._workAreaPanel = New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Me._workAreaPanel.Controls.Add(formFlowPanel)

        ' 第一号様式
        Me._1scheduledApplicationDate = New DateTimePicker
        Me._1destinationTextbox = New TextBox
        Me._1applicantAddressTextbox1 = New TextBox
        Me._1applicantAddressTextbox2 = New TextBox
        Me._1applicantNameTextbox = New TextBox
        Me._1nameTextbox = New TextBox
        Me._1specialConfiCheckbox = New CheckBox
        Me._1noSpecialConfiCheckbox = New CheckBox
        Me._1applyLawChecbox = New CheckBox
        Me._1notApplyLawChecbox = New CheckBox
        Me._1longTermOverviewCommentLabel = New Label
        Me._1constructionStartDate = New DateTimePicker
        Me._1completionDate = New DateTimePicker
        Me._1containerFirstSidePanel = NewFirstSidePanel("第一号様式", _1scheduledApplicationDate, _1destinationTextbox,
            _1applicantAddressTextbox1, _1applicantAddressTextbox2, _1applicantNameTextbox, _1nameTextbox,
            _1specialConfiCheckbox, _1noSpecialConfiCheckbox, _1applyLawChecbox, _1notApplyLawChecbox,
            _1longTermOverviewCommentLabel, _1constructionStartDate, _1completionDate)

        Me._1maintenanceAfterConstructionTextbox1 = New TextBox
        Me._1maintenanceAfterConstructionTextbox2 = New TextBox
        Me._1maintenanceAfterConstructionTextbox3 = New TextBox
        Me._1maintenanceAfterConstructionTextbox4 = New TextBox
        Me._1architecturalFundingPlanTextbox1 = New TextBox
        Me._1architecturalFundingPlanTextbox2 = New TextBox
        Me._1architecturalFundingPlanTextbox3 = New TextBox
        Me._1fundingPlanForMaintenanceTextbox1 = New TextBox
        Me._1fundingPlanForMaintenanceTextbox2 = New TextBox
        Me._1fundingPlanForMaintenanceTextbox3 = New TextBox
        Dim table1 As TableLayoutPanel = NewSecondSideTable(50, 10)
        AddTableItem(table1, 0, "建築後の住宅の維持保全の方法の概要", _1maintenanceAfterConstructionTextbox1, _1maintenanceAfterConstructionTextbox2, _1maintenanceAfterConstructionTextbox3, _1maintenanceAfterConstructionTextbox4)
        AddTableItem(table1, 4, "住宅の建築に関する資金計画", _1architecturalFundingPlanTextbox1, _1architecturalFundingPlanTextbox2, _1architecturalFundingPlanTextbox3)
        AddTableItem(table1, 7, "建築後の住宅の維持保全に係る資金計画", _1fundingPlanForMaintenanceTextbox1, _1fundingPlanForMaintenanceTextbox2, _1fundingPlanForMaintenanceTextbox3)
        Me._1containerSecondSidePanel = NewPanel(847)
        NewLabel(_1containerSecondSidePanel, "（第二面）", 300, 10)
        Place(_1containerSecondSidePanel, table1, 34, 50)
        NewLabel(_1containerSecondSidePanel, "（注意）", 28, 605)
        NewLabel(_1containerSecondSidePanel, "１．「建築後の住宅の維持保全の方法の概要」欄には、点検の時期及び内容並びに必要に応じて行う調査、修繕又は改良の概要を記入してください。", 34, 627, 46)
        Me.Label194 = NewLabel(_1containerSecondSidePanel, "２．住宅性能評価書を添付して申請する場合は、「長期使用構造等の概要」欄は「別添住宅性能評価書による」となります。", 34, 677, 46)
        Me.Label194.Visible = False
        Me.Label89 = NewLabel(_1containerSecondSidePanel, "２．「住宅の建築に関する資金計画」欄には、資金の調達方法及び額の概要を記入してください。", 34, 677, 46)
        Me.Label88 = NewLabel(_1containerSecondSidePanel, "３．「建築後の住宅の維持保全に係る資金計画」欄には、修繕積立金等の維持保全に要する費用の見込み及びその調達方法を記入してください。", 34, 727, 72)
        Me.Label87 = NewLabel(_1containerSecondSidePanel, "４．記入欄が不足する場合は、別紙に記入して添付してください。", 34, 803, 40)

        ' 第四号様式
        Me._4scheduledApplicationDate = New DateTimePicker
        Me._4destinationTextbox = New TextBox
        Me._4applicantAddressTextbox1 = New TextBox
        Me._4applicantAddressTextbox2 = New TextBox
        Me._4applicantNameTextbox = New TextBox
        Me._4nameTextbox = New TextBox
        Me._4specialConfiCheckbox = New CheckBox
        Me._4noSpecialConfiCheckbox = New CheckBox
        Me._4applyLawChecbox = New CheckBox
        Me._4notApplyLawChecbox = New CheckBox
        Me._4longTermOverviewCommentLabel = New Label
        Me._4constructionStartDate = New DateTimePicker
        Me._4completionDate = New DateTimePicker
        Me._4containerFirstSidePanel = NewFirstSidePanel("第四号様式", _4scheduledApplicationDate, _4destinationTextbox,
            _4applicantAddressTextbox1, _4applicantAddressTextbox2, _4applicantNameTextbox, _4nameTextbox,
            _4specialConfiCheckbox, _4noSpecialConfiCheckbox, _4applyLawChecbox, _4notApplyLawChecbox,
            _4longTermOverviewCommentLabel, _4constructionStartDate, _4completionDate)
        Me._4containerFirstSidePanel.Height += 30
        NewLabel(_4containerFirstSidePanel, "管理者等の決定の予定時期", 34, 473)
        Me._4AdminDecision = New MaskedTextBox With {.Mask = "0000年90月"}
        Place(_4containerFirstSidePanel, _4AdminDecision, 220, 470, 100)

        Me._4maintenanceAfterConstructionTextbox1 = New TextBox
        Me._4maintenanceAfterConstructionTextbox2 = New TextBox
        Me._4maintenanceAfterConstructionTextbox3 = New TextBox
        Me._4architecturalFundingPlanTextbox1 = New TextBox
        Me._4architecturalFundingPlanTextbox2 = New TextBox
        Me._4architecturalFundingPlanTextbox3 = New TextBox
        Me.TableLayoutPanel7 = NewSecondSideTable(74, 6)
        AddTableItem(TableLayoutPanel7, 0, "建築後の住宅の維持保全の方法の概要", _4maintenanceAfterConstructionTextbox1, _4maintenanceAfterConstructionTextbox2, _4maintenanceAfterConstructionTextbox3)
        AddTableItem(TableLayoutPanel7, 3, "住宅の建築に関する資金計画", _4architecturalFundingPlanTextbox1, _4architecturalFundingPlanTextbox2, _4architecturalFundingPlanTextbox3)
        ' 認定管理計画の有無の行は RefreshText が表示を切り替え、表の高さを 455 から 498 に広げる
        Me.TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Me.TableLayoutPanel7.Size = New Size(586, 455)
        Me.FlowLayoutPanel27 = New FlowLayoutPanel With {.Size = New Size(578, 37), .Visible = False}
        Me.Label196 = New Label With {.Size = New Size(420, 34)}
        Me._4apartmentManageCheckbox = New CheckBox With {.Text = "有", .AutoSize = True}
        Me._4noApartmentManageCheckbox = New CheckBox With {.Text = "無", .AutoSize = True}
        Me.FlowLayoutPanel27.Controls.AddRange(New Control() {Label196, New Label With {.Text = "の有無】", .AutoSize = True, .Margin = New Padding(3, 3, 6, 3)}, _4apartmentManageCheckbox, _4noApartmentManageCheckbox})
        Me.TableLayoutPanel7.Controls.Add(FlowLayoutPanel27, 0, 6)
        Me.TableLayoutPanel7.SetColumnSpan(FlowLayoutPanel27, 2)
        Me._4containerSecondSidePanel = NewPanel(790)
        NewLabel(_4containerSecondSidePanel, "（第二面）", 300, 10)
        Place(_4containerSecondSidePanel, TableLayoutPanel7, 34, 80)
        Me.Label120 = NewLabel(_4containerSecondSidePanel, "（注意）", 28, 579)
        Me.Label124 = NewLabel(_4containerSecondSidePanel, "１．数字は算用数字を用いてください。", 35, 596, 20)
        Me.Label189 = NewLabel(_4containerSecondSidePanel, "２．住宅性能評価書を添付して申請する場合は、「長期使用構造等の概要」欄は「別添住宅性能評価書による」となります。", 34, 655, 46)
        Me.Label189.Visible = False
        Me.Label123 = NewLabel(_4containerSecondSidePanel, "２．「建築後の住宅の維持保全の方法の概要」欄には、点検の時期及び内容の概要を記入してください。", 34, 620, 46)
        Me.Label122 = NewLabel(_4containerSecondSidePanel, "３．管理者等が定まっていない場合は、第一面の「管理者等の決定の予定時期」欄にその予定時期を記入してください。", 34, 670, 72)
        Me.Label201 = NewLabel(_4containerSecondSidePanel, "", 34, 825, 88)
        ' 6 行の注意書きを RefreshText が決めた 88 ピクセルに収める
        Me.Label201.Font = New Font(Me.Font.FontFamily, 7.0!)
        Me.Label201.Visible = False
        Me.Label121 = NewLabel(_4containerSecondSidePanel, "４．記入欄が不足する場合は、別紙に記入して添付してください。", 34, 746, 40)

        ' 共同申請者（２～６）
        Dim coApplicantPanel As Panel = NewPanel(360)
        NewLabel(coApplicantPanel, "【共同申請者】", 20, 6)
        NewLabel(coApplicantPanel, "住所又は主たる事務所の所在地", 120, 24)
        NewLabel(coApplicantPanel, "氏名又は名称", 380, 24)
        Me._applicant2AddressTextbox1 = New TextBox : Me._applicant2AddressTextbox2 = New TextBox : Me._applicant2NameTextbox1 = New TextBox : Me._applicant2NameTextbox2 = New TextBox
        Me._applicant3AddressTextbox1 = New TextBox : Me._applicant3AddressTextbox2 = New TextBox : Me._applicant3NameTextbox1 = New TextBox : Me._applicant3NameTextbox2 = New TextBox
        Me._applicant4AddressTextbox1 = New TextBox : Me._applicant4AddressTextbox2 = New TextBox : Me._applicant4NameTextbox1 = New TextBox : Me._applicant4NameTextbox2 = New TextBox
        Me._applicant5AddressTextbox1 = New TextBox : Me._applicant5AddressTextbox2 = New TextBox : Me._applicant5NameTextbox1 = New TextBox : Me._applicant5NameTextbox2 = New TextBox
        Me._applicant6AddressTextbox1 = New TextBox : Me._applicant6AddressTextbox2 = New TextBox : Me._applicant6NameTextbox1 = New TextBox : Me._applicant6NameTextbox2 = New TextBox
        PlaceApplicant(coApplicantPanel, 2, _applicant2AddressTextbox1, _applicant2AddressTextbox2, _applicant2NameTextbox1, _applicant2NameTextbox2)
        PlaceApplicant(coApplicantPanel, 3, _applicant3AddressTextbox1, _applicant3AddressTextbox2, _applicant3NameTextbox1, _applicant3NameTextbox2)
        PlaceApplicant(coApplicantPanel, 4, _applicant4AddressTextbox1, _applicant4AddressTextbox2, _applicant4NameTextbox1, _applicant4NameTextbox2)
        PlaceApplicant(coApplicantPanel, 5, _applicant5AddressTextbox1, _applicant5AddressTextbox2, _applicant5NameTextbox1, _applicant5NameTextbox2)
        PlaceApplicant(coApplicantPanel, 6, _applicant6AddressTextbox1, _applicant6AddressTextbox2, _applicant6NameTextbox1, _applicant6NameTextbox2)

        ' 委任状
        Dim powerOfAttorneyPanel As Panel = NewPanel(340)
        NewLabel(powerOfAttorneyPanel, "【委任状】", 20, 6)
        NewLabel(powerOfAttorneyPanel, "委任先（代理者）", 34, 30)
        NewLabel(powerOfAttorneyPanel, "会社名", 60, 53)
        Me._proxyCompanyTextbox1 = New TextBox : Me._proxyCompanyTextbox2 = New TextBox : Me._proxyNameTextBox = New TextBox
        Me._proxyAdressTextBox1 = New TextBox : Me._proxyAdressTextBox2 = New TextBox
        Place(powerOfAttorneyPanel, _proxyCompanyTextbox1, 160, 50, 450)
        Place(powerOfAttorneyPanel, _proxyCompanyTextbox2, 160, 76, 450)
        NewLabel(powerOfAttorneyPanel, "氏名", 60, 105)
        Place(powerOfAttorneyPanel, _proxyNameTextBox, 160, 102, 450)
        NewLabel(powerOfAttorneyPanel, "住所", 60, 131)
        Place(powerOfAttorneyPanel, _proxyAdressTextBox1, 160, 128, 450)
        Place(powerOfAttorneyPanel, _proxyAdressTextBox2, 160, 154, 450)
        NewLabel(powerOfAttorneyPanel, "委任日", 34, 193)
        Me._poaDate = New DateTimePicker
        Place(powerOfAttorneyPanel, _poaDate, 160, 190, 130)
        NewLabel(powerOfAttorneyPanel, "委任元（申請者）", 34, 226)
        Me._poaAdressTextBox1 = New TextBox : Me._poaAdressTextBox2 = New TextBox : Me._poaNameTextBox1 = New TextBox : Me._poaNameTextBox2 = New TextBox
        NewLabel(powerOfAttorneyPanel, "住所", 60, 249)
        Place(powerOfAttorneyPanel, _poaAdressTextBox1, 160, 246, 450)
        Place(powerOfAttorneyPanel, _poaAdressTextBox2, 160, 272, 450)
        NewLabel(powerOfAttorneyPanel, "氏名", 60, 301)
        Place(powerOfAttorneyPanel, _poaNameTextBox1, 160, 298, 220)
        Place(powerOfAttorneyPanel, _poaNameTextBox2, 390, 298, 220)

        formFlowPanel.Controls.AddRange(New Control() {_1containerFirstSidePanel, _1containerSecondSidePanel, _4containerFirstSidePanel, _4containerSecondSidePanel, coApplicantPanel, powerOfAttorneyPanel})

        ' RefreshText が第二面の大きさと注意書きの位置をピクセルで指定するので、拡大縮小しない
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(700, 600)
        Me.Controls.Add(Me._workAreaPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "LongTermApplication"
        Me.Text = "長期優良住宅建築等計画に係る認定申請書"
    End Sub

    ''' <summary>
    ''' 第一面（申請日、宛名、申請者、確認の特例、法律の適用、長期使用構造等の概要、工事の予定年月日）
    ''' </summary>
    Private Function NewFirstSidePanel(ByVal formName As String, ByVal applicationDate As DateTimePicker, ByVal destination As TextBox,
                                       ByVal address1 As TextBox, ByVal address2 As TextBox, ByVal company As TextBox, ByVal name As TextBox,
                                       ByVal special As CheckBox, ByVal noSpecial As CheckBox, ByVal applyLaw As CheckBox, ByVal notApplyLaw As CheckBox,
                                       ByVal overview As Label, ByVal startDate As DateTimePicker, ByVal completionDate As DateTimePicker) As Panel
        Dim panel As Panel = NewPanel(470)
        NewLabel(panel, formName, 20, 6)
        NewLabel(panel, "長期優良住宅建築等計画に係る認定申請書", 190, 24).Font = New Font(Me.Font, FontStyle.Bold)
        NewLabel(panel, "（第一面）", 300, 44)
        NewLabel(panel, "申請日", 34, 73)
        Place(panel, applicationDate, 220, 70, 130)
        NewLabel(panel, "宛名（所管行政庁）", 34, 103)
        Place(panel, destination, 220, 100, 300)
        NewLabel(panel, "殿", 525, 103)
        NewLabel(panel, "申請者の住所又は主たる事務所の所在地", 34, 130)
        Place(panel, address1, 220, 150, 390)
        Place(panel, address2, 220, 176, 390)
        NewLabel(panel, "申請者の氏名又は名称", 34, 209)
        NewLabel(panel, "会社名", 160, 229)
        Place(panel, company, 220, 226, 390)
        NewLabel(panel, "氏名", 160, 255)
        Place(panel, name, 220, 252, 390)
        NewLabel(panel, "建築基準法第６条第１項の規定による確認の特例の申出", 34, 293)
        PlacePair(panel, special, noSpecial, 293)
        NewLabel(panel, "住宅の品質確保の促進等に関する法律の規定による長期使用構造等であることの確認", 34, 323)
        PlacePair(panel, applyLaw, notApplyLaw, 323)
        NewLabel(panel, "長期使用構造等の概要", 34, 368)
        overview.Text = "別添設計内容説明書による"
        overview.AutoSize = True
        Place(panel, overview, 220, 368)
        NewLabel(panel, "工事の着手予定年月日", 34, 403)
        Place(panel, startDate, 220, 400, 130)
        NewLabel(panel, "工事の完了予定年月日", 34, 433)
        Place(panel, completionDate, 220, 430, 130)
        Return panel
    End Function

    ''' <summary>
    ''' 第二面の表（見出しの列と入力の列）
    ''' </summary>
    Private Shared Function NewSecondSideTable(ByVal rowHeight As Integer, ByVal rowCount As Integer) As TableLayoutPanel
        Dim table As New TableLayoutPanel With {.ColumnCount = 2, .CellBorderStyle = TableLayoutPanelCellBorderStyle.Single}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 410))
        For row As Integer = 0 To rowCount - 1
            table.RowStyles.Add(New RowStyle(SizeType.Absolute, rowHeight))
        Next
        table.Size = New Size(586, rowCount * (rowHeight + 1) + 1)
        Return table
    End Function

    ''' <summary>
    ''' 表に見出しと入力欄（1 行に 1 つ、複数行入力）を追加します。
    ''' </summary>
    Private Shared Sub AddTableItem(ByVal table As TableLayoutPanel, ByVal firstRow As Integer, ByVal caption As String, ByVal ParamArray boxes As TextBox())
        Dim label As New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        table.Controls.Add(label, 0, firstRow)
        table.SetRowSpan(label, boxes.Length)
        For i As Integer = 0 To boxes.Length - 1
            boxes(i).Multiline = True
            boxes(i).Dock = DockStyle.Fill
            table.Controls.Add(boxes(i), 1, firstRow + i)
        Next
    End Sub

    ''' <summary>
    ''' 共同申請者 n の住所（2 行）と氏名（2 行）
    ''' </summary>
    Private Shared Sub PlaceApplicant(ByVal panel As Panel, ByVal number As Integer, ByVal address1 As TextBox, ByVal address2 As TextBox, ByVal name1 As TextBox, ByVal name2 As TextBox)
        Dim y As Integer = 44 + (number - 2) * 62
        NewLabel(panel, "申請者" & ChrW(&HFF10 + number), 34, y + 3)
        Place(panel, address1, 120, y, 250)
        Place(panel, address2, 120, y + 26, 250)
        Place(panel, name1, 380, y, 230)
        Place(panel, name2, 380, y + 26, 230)
    End Sub

    Private Shared Sub PlacePair(ByVal parent As Control, ByVal yesCheckBox As CheckBox, ByVal noCheckBox As CheckBox, ByVal y As Integer)
        yesCheckBox.Text = "有"
        yesCheckBox.AutoSize = True
        noCheckBox.Text = "無"
        noCheckBox.AutoSize = True
        Place(parent, yesCheckBox, 480, y - 3)
        Place(parent, noCheckBox, 540, y - 3)
    End Sub

    Private Shared Function NewPanel(ByVal height As Integer) As Panel
        Return New Panel With {.Size = New Size(654, height), .BorderStyle = BorderStyle.FixedSingle}
    End Function

    ''' <summary>
    ''' ラベルを置きます。高さを指定すると幅 600 で折り返します（指定しなければ文字列の大きさです）。
    ''' </summary>
    Private Shared Function NewLabel(ByVal parent As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal height As Integer = 0) As Label
        Dim label As New Label With {.Text = text, .AutoSize = (height = 0)}
        If height > 0 Then
            label.Size = New Size(600, height)
        End If
        Place(parent, label, x, y)
        Return label
    End Function

    ''' <summary>
    ''' コントロールを親の (x, y) に置きます。幅を指定しなければ今の幅のままです。タブ順は置いた順です。
    ''' </summary>
    Private Shared Sub Place(ByVal parent As Control, ByVal target As Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal width As Integer = 0)
        target.Location = New Point(x, y)
        If width > 0 Then
            target.Width = width
        End If
        If TypeOf target Is DateTimePicker Then
            CType(target, DateTimePicker).Format = DateTimePickerFormat.Short
        End If
        target.TabIndex = parent.Controls.Count
        parent.Controls.Add(target)
    End Sub

#End Region

    Friend WithEvents _1containerFirstSidePanel As System.Windows.Forms.Panel
    Friend WithEvents _4containerFirstSidePanel As System.Windows.Forms.Panel

End Class
