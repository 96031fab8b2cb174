' Copies this page's inputs into the document's LongTermApplication section and lays the page out
' to suit the document's application timing. StorePage rebuilds that section in three steps: it
' stores the form type, then stores keys from either the _1 (No1) or _4 (No4) controls according
' to _longTermApplianceType, then stores the keys common to both forms. RefreshPage first calls
' RefreshText, which moves, resizes, renumbers and shows or hides labels and panels and then sets
' the comment and management-plan texts. It then calls SetData and scrolls to the top. StorePage
' and RefreshText both read _document.Properties.TimingOfApplication, and they use the same 認定後
' threshold for the apartment-management item.
Imports Belsara

Partial Public Class LongTermApplication
	Inherits LongTermWorkPageFormBase

    Friend WithEvents _workAreaPanel As System.Windows.Forms.Panel
    Friend WithEvents _1containerSecondSidePanel As System.Windows.Forms.Panel
    Friend WithEvents _1destinationTextbox As System.Windows.Forms.TextBox
    Friend WithEvents _1specialConfiCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents _1noSpecialConfiCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents _1longTermOverviewCommentLabel As System.Windows.Forms.Label
    Friend WithEvents _1applyLawChecbox As System.Windows.Forms.CheckBox
    Friend WithEvents _1notApplyLawChecbox As System.Windows.Forms.CheckBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents _1fundingPlanForMaintenanceTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _1fundingPlanForMaintenanceTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _1fundingPlanForMaintenanceTextbox3 As System.Windows.Forms.TextBox
    Friend WithEvents _1architecturalFundingPlanTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _1architecturalFundingPlanTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _1architecturalFundingPlanTextbox3 As System.Windows.Forms.TextBox
    Friend WithEvents _1maintenanceAfterConstructionTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _1maintenanceAfterConstructionTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _1maintenanceAfterConstructionTextbox3 As System.Windows.Forms.TextBox
    Friend WithEvents _1maintenanceAfterConstructionTextbox4 As System.Windows.Forms.TextBox
    Friend WithEvents _1completionDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _4destinationTextbox As System.Windows.Forms.TextBox
    Friend WithEvents _4containerSecondSidePanel As System.Windows.Forms.Panel
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _4applyLawChecbox As System.Windows.Forms.CheckBox
    Friend WithEvents _4notApplyLawChecbox As System.Windows.Forms.CheckBox
    Friend WithEvents _4specialConfiCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents _4noSpecialConfiCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents _4longTermOverviewCommentLabel As System.Windows.Forms.Label
    Friend WithEvents _4architecturalFundingPlanTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _4architecturalFundingPlanTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _4architecturalFundingPlanTextbox3 As System.Windows.Forms.TextBox
    Friend WithEvents _4maintenanceAfterConstructionTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _4maintenanceAfterConstructionTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _4maintenanceAfterConstructionTextbox3 As System.Windows.Forms.TextBox
    Friend WithEvents _4completionDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _4AdminDecision As System.Windows.Forms.MaskedTextBox
    Friend WithEvents _1scheduledApplicationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _4scheduledApplicationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _1nameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents _1applicantNameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents _1applicantAddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _1applicantAddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _4nameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents _4applicantNameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents _4applicantAddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _4applicantAddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _1constructionStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _4constructionStartDate As System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' Chooses which layout's controls StorePage reads, and its integer value is stored as the form
    ''' key. A value other than No1 or No4 matches no Case, so only the form key and the common keys
    ''' are written.
    ''' </summary>
    Private _longTermApplianceType As Belsara.PrintDocumentObjects.LongTermApplianceTypes

    ''' <summary>
    ''' Proxy, power-of-attorney and extra applicant (2 to 6) controls are shared by both forms and
    ''' are stored after the form-specific block.
    ''' </summary>
    Friend WithEvents _poaNameTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents _poaNameTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _poaAdressTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents _poaAdressTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _poaDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents _proxyAdressTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents _proxyAdressTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _proxyNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _proxyCompanyTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _proxyCompanyTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant2NameTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant2NameTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant2AddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant2AddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant6NameTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant6NameTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant6AddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant6AddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant5NameTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant5NameTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant5AddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant5AddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant4NameTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant4NameTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant4AddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant4AddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant3NameTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant3NameTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant3AddressTextbox1 As System.Windows.Forms.TextBox
    Friend WithEvents _applicant3AddressTextbox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label194 As System.Windows.Forms.Label
    Friend WithEvents Label201 As System.Windows.Forms.Label
    Friend WithEvents Label189 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel27 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label196 As System.Windows.Forms.Label
    Friend WithEvents _4apartmentManageCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents _4noApartmentManageCheckbox As System.Windows.Forms.CheckBox

#Region " Store values to document crosspoint "

    ''' <summary>
    ''' Calls the base implementation first, so the base class does its storing before this section
    ''' is cleared and rebuilt, whatever the form type.
    ''' </summary>
    Public Overrides Sub StorePage()
        MyBase.StorePage()

        ' Clearing the section first matters. Applicant 2 to 6 keys are written only when their
        ' box is non-empty, and the yes/no flags only when one box of the pair is ticked, so
        ' without the Clear an emptied box or an unticked pair would leave the previously stored
        ' value in place. The form key is stored as the enum's integer text, via
        ' CInt(...).ToString().
        With _document.LongTermApplication

            'StorePage前に認定申請書取得前の情報がクリア
            .Clear()

            ' Form indifferent data.
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.認定申請書の様式, CInt(_longTermApplianceType).ToString())

            ' Form specific data.
            Select Case _longTermApplianceType

                ' Form 1. Every date is stored with the custom format yyyy/MM/dd, in which '/' is
                ' replaced by the current culture's date separator, and it comes from the picker's
                ' Value, so a date is stored even if the user never touched the picker.
                Case PrintDocumentObjects.LongTermApplianceTypes.No1
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請日, _1scheduledApplicationDate.Value.ToString("yyyy/MM/dd"))
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.宛名, _1destinationTextbox.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者住所1, _1applicantAddressTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者住所2, _1applicantAddressTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者会社名, _1applicantNameTextbox.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者氏名, _1nameTextbox.Text)
                    ' The special-confirmation flag is a pair of checkboxes checked in order. If
                    ' both are ticked the first wins and "True" is stored; if neither is ticked
                    ' the key stays absent after the earlier Clear.
                    If _1specialConfiCheckbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.確認の特例, "True")
                    ElseIf _1noSpecialConfiCheckbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.確認の特例, "False")
                    End If
                    ' The same pair rule applies to the law-application flag. The same checkbox
                    ' also decides the overview comment wording in
                    ' RefreshTextLongTermOverviewComment.
                    If _1applyLawChecbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.法律の適用, "True")
                    ElseIf _1notApplyLawChecbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.法律の適用, "False")
                    End If
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全1, _1maintenanceAfterConstructionTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全2, _1maintenanceAfterConstructionTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全3, _1maintenanceAfterConstructionTextbox3.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全4, _1maintenanceAfterConstructionTextbox4.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築資金計画1, _1architecturalFundingPlanTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築資金計画2, _1architecturalFundingPlanTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築資金計画3, _1architecturalFundingPlanTextbox3.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.維持保全資金計画1, _1fundingPlanForMaintenanceTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.維持保全資金計画2, _1fundingPlanForMaintenanceTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.維持保全資金計画3, _1fundingPlanForMaintenanceTextbox3.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.工事の着手予定年月日, _1constructionStartDate.Value.ToString("yyyy/MM/dd"))
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.工事の完了予定年月日, _1completionDate.Value.ToString("yyyy/MM/dd"))

                ' Form 4 stores the same keys as form 1 for the shared fields, reading them from
                ' the _4 controls. It has only three maintenance lines and writes no
                ' maintenance-funding keys inside this Case.
                Case PrintDocumentObjects.LongTermApplianceTypes.No4
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請日, _4scheduledApplicationDate.Value.ToString("yyyy/MM/dd"))
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.宛名, _4destinationTextbox.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者住所1, _4applicantAddressTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者住所2, _4applicantAddressTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者会社名, _4applicantNameTextbox.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者氏名, _4nameTextbox.Text)
                    ' Same first-ticked-wins pair rule as form 1; with neither box ticked nothing
                    ' is written for the key.
                    If _4specialConfiCheckbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.確認の特例, "True")
                    ElseIf _4noSpecialConfiCheckbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.確認の特例, "False")
                    End If
                    If _4applyLawChecbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.法律の適用, "True")
                    ElseIf _4notApplyLawChecbox.Checked Then
                        .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.法律の適用, "False")
                    End If
                    ' The apartment-management flag is stored only when the timing is at or after
                    ' 認定後, and the comparison relies on the enum's declared order. RefreshText
                    ' uses the same threshold to show FlowLayoutPanel27, Label189 and Label201,
                    ' and for any earlier timing the key stays absent.
                    If _document.Properties.TimingOfApplication >= TimingOfApplicationType.長期優良住宅建築等計画の認定後 Then
                        If _4apartmentManageCheckbox.Checked Then
                            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.マンションの管理の適正化, "True")
                        ElseIf _4noApartmentManageCheckbox.Checked Then
                            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.マンションの管理の適正化, "False")
                        End If
                    End If
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全1, _4maintenanceAfterConstructionTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全2, _4maintenanceAfterConstructionTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全3, _4maintenanceAfterConstructionTextbox3.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築資金計画1, _4architecturalFundingPlanTextbox1.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築資金計画2, _4architecturalFundingPlanTextbox2.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築資金計画3, _4architecturalFundingPlanTextbox3.Text)
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.工事の着手予定年月日, _4constructionStartDate.Value.ToString("yyyy/MM/dd"))
                    .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.工事の完了予定年月日, _4completionDate.Value.ToString("yyyy/MM/dd"))

            End Select

            ' These run for any form type and always read the _1 controls. For No1 they repeat the
            ' values set in its Case; for No4 they are the only place these four keys get written.
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.建築後の維持保全4, _1maintenanceAfterConstructionTextbox4.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.維持保全資金計画1, _1fundingPlanForMaintenanceTextbox1.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.維持保全資金計画2, _1fundingPlanForMaintenanceTextbox2.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.維持保全資金計画3, _1fundingPlanForMaintenanceTextbox3.Text)

            ' 申請日の管理者等の決定の予定時期の処理
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.管理者等の決定の予定時期, _4AdminDecision.Text)

            ' 229981 申請者２〜６入力項目追加
            ' 入力された場合に登録する
            If (_applicant2AddressTextbox1.Text.Length > 0) Then
                ' Each extra applicant field is stored only when non-empty, so a blank applicant
                ' leaves no keys rather than empty strings. For example, filling only
                ' _applicant3NameTextbox1 writes just 申請者3氏名1 for applicant 3.
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者2住所1, _applicant2AddressTextbox1.Text)
            End If
            If (_applicant2AddressTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者2住所2, _applicant2AddressTextbox2.Text)
            End If
            If (_applicant2NameTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者2氏名1, _applicant2NameTextbox1.Text)
            End If
            If (_applicant2NameTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者2氏名2, _applicant2NameTextbox2.Text)
            End If

            If (_applicant3AddressTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者3住所1, _applicant3AddressTextbox1.Text)
            End If
            If (_applicant3AddressTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者3住所2, _applicant3AddressTextbox2.Text)
            End If
            If (_applicant3NameTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者3氏名1, _applicant3NameTextbox1.Text)
            End If
            If (_applicant3NameTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者3氏名2, _applicant3NameTextbox2.Text)
            End If

            If (_applicant4AddressTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者4住所1, _applicant4AddressTextbox1.Text)
            End If
            If (_applicant4AddressTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者4住所2, _applicant4AddressTextbox2.Text)
            End If
            If (_applicant4NameTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者4氏名1, _applicant4NameTextbox1.Text)
            End If
            If (_applicant4NameTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者4氏名2, _applicant4NameTextbox2.Text)
            End If

            If (_applicant5AddressTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者5住所1, _applicant5AddressTextbox1.Text)
            End If
            If (_applicant5AddressTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者5住所2, _applicant5AddressTextbox2.Text)
            End If
            If (_applicant5NameTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者5氏名1, _applicant5NameTextbox1.Text)
            End If
            If (_applicant5NameTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者5氏名2, _applicant5NameTextbox2.Text)
            End If

            If (_applicant6AddressTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者6住所1, _applicant6AddressTextbox1.Text)
            End If
            If (_applicant6AddressTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者6住所2, _applicant6AddressTextbox2.Text)
            End If
            If (_applicant6NameTextbox1.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者6氏名1, _applicant6NameTextbox1.Text)
            End If
            If (_applicant6NameTextbox2.Text.Length > 0) Then
                .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.申請者6氏名2, _applicant6NameTextbox2.Text)
            End If
            ' Unlike the applicant 2 to 6 fields, proxy and power-of-attorney fields are written
            ' unconditionally, empty strings included. The delegation date always has a value
            ' because it comes from the picker.
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任先会社名1, _proxyCompanyTextbox1.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任先会社名2, _proxyCompanyTextbox2.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任先氏名, _proxyNameTextBox.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任先住所1, _proxyAdressTextBox1.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任先住所2, _proxyAdressTextBox2.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任日, _poaDate.Value.ToString("yyyy/MM/dd"))
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任元住所1, _poaAdressTextBox1.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任元住所2, _poaAdressTextBox2.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任元氏名1, _poaNameTextBox1.Text)
            .SetValue(DocumentObjects.DocumentLongTermApplicationKeys.委任元氏名2, _poaNameTextBox2.Text)

        End With

    End Sub

#End Region

#Region " UI handling methods and properties "

    ''' <summary>
    ''' Switches both sides of the page between the wider layout (timing at or after 認定後) and the
    ''' narrower one. In the wider layout the first side grows from 847 to 897, and Label89, Label88
    ''' and Label87 each move down 50 (Label89 goes from y 677 to 727) while Label194 is shown.
    ''' </summary>
    Private Sub RefreshText()
        If _document.Properties.TimingOfApplication >= TimingOfApplicationType.長期優良住宅建築等計画の認定後 Then
            Me._1containerSecondSidePanel.Size = New Size(654, 897)
            Label194.Visible = True
            Me.Label89.Location = New Point(34, 727)
            ' Remove(0, 2) drops the existing two-character prefix such as "２．" before the new
            ' number is prepended, so repeated calls swap the number instead of stacking prefixes.
            ' A label text shorter than two characters would make Remove throw
            ' ArgumentOutOfRangeException.
            Label89.Text = "３．" + Label89.Text.Remove(0, 2)
            Me.Label88.Location = New Point(34, 777)
            Label88.Text = "４．" + Label88.Text.Remove(0, 2)
            Me.Label87.Location = New Point(34, 853)
            Label87.Text = "５．" + Label87.Text.Remove(0, 2)

            ' 第二面
            Me._4containerSecondSidePanel.Size = New Size(654, 960)
            ' On the second side the table grows by 43 (455 to 498) and Label120 moves down 33
            ' (579 to 612). Lower labels move further because Label189 and Label201 are also
            ' shown: Label121 goes from 746 to 913, and the panel grows from 790 to 960.
            Me.TableLayoutPanel7.Size = New Size(586, 498)
            Me.FlowLayoutPanel27.Visible = True
            Me.Label120.Location = New Point(28, 612)
            Me.Label124.Location = New Point(35, 631)
            Me.Label189.Visible = True
            Me.Label189.Location = New Point(34, 655)
            Me.Label123.Location = New Point(34, 703)
            Label123.Text = "３．" + Label123.Text.Remove(0, 2)
            Me.Label122.Location = New Point(34, 753)
            Label122.Text = "４．" + Label122.Text.Remove(0, 2)
            Me.Label201.Visible = True
            Me.Label201.Location = New Point(34, 825)
            Me.Label121.Location = New Point(34, 913)
            Label121.Text = "６．" + Label121.Text.Remove(0, 2)

        Else
            ' In the narrower layout each item is numbered one lower (Label89 becomes "２．…") and
            ' the extra labels are hidden. Label189 and Label201 keep their last positions, since
            ' only their visibility changes here.
            Label194.Visible = False
            Me.Label89.Location = New Point(34, 677)
            Label89.Text = "２．" + Label89.Text.Remove(0, 2)
            Me.Label88.Location = New Point(34, 727)
            Label88.Text = "３．" + Label88.Text.Remove(0, 2)
            Me.Label87.Location = New Point(34, 803)
            Label87.Text = "４．" + Label87.Text.Remove(0, 2)
            Me._1containerSecondSidePanel.Size = New Size(654, 847)

            ' 第二面
            Me.TableLayoutPanel7.Size = New Size(586, 455)
            Me.FlowLayoutPanel27.Visible = False
            Me.Label120.Location = New Point(28, 579)
            Me.Label124.Location = New Point(35, 596)
            Me.Label189.Visible = False
            Me.Label123.Location = New Point(34, 620)
            Label123.Text = "２．" + Label123.Text.Remove(0, 2)
            Me.Label122.Location = New Point(34, 670)
            Label122.Text = "３．" + Label122.Text.Remove(0, 2)
            Me.Label201.Visible = False
            Me.Label121.Location = New Point(34, 746)
            Label121.Text = "４．" + Label121.Text.Remove(0, 2)
            Me._4containerSecondSidePanel.Size = New Size(654, 790)

        End If

        ' These run after the layout step, so the comment label and the management-plan texts
        ' follow the current timing and checkbox state each time the page refreshes.
        RefreshTextLongTermOverviewComment()
        RefreshText4Second()
    End Sub

    ''' <summary>
    ''' Changes the comment labels only when the timing is at or after 認定後; otherwise both labels
    ''' keep whatever text they already had. On each form, a ticked apply-law box selects the
    ''' performance-evaluation wording, and anything else, including neither box ticked, selects the
    ''' design-description wording.
    ''' </summary>
    Private Sub RefreshTextLongTermOverviewComment()
        If _document.Properties.TimingOfApplication >= TimingOfApplicationType.長期優良住宅建築等計画の認定後 Then
            If _1applyLawChecbox.Checked Then
                Me._1longTermOverviewCommentLabel.Text = "別添住宅性能評価書による"
            Else
                Me._1longTermOverviewCommentLabel.Text = "別添設計内容説明書による"
            End If

            If _4applyLawChecbox.Checked Then
                Me._4longTermOverviewCommentLabel.Text = "別添住宅性能評価書による"
            Else
                Me._4longTermOverviewCommentLabel.Text = "別添設計内容説明書による"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the Label196 heading and the Label201 note text from fixed strings. It then switches
    ''' the article numbers when the timing reaches the later 施行規則改正 member, which is a different
    ''' threshold from the one RefreshText uses.
    ''' </summary>
    Private Sub RefreshText4Second()


        ' 第5条の8・第1条の6が第5条の18・第1条の12に変更(施行規則改正対応)
        Dim targetLabelText As String = "【12．マンションの管理の適正化の推進に関する法律第５条の８に規定する認定管理計画"

        Dim targetLabelComment As String = "５．【12．マンションの管理の適正化の推進に関する法律第５条の８に規定する認定管理計画" & vbCrLf &
            "の有無】の欄は、マンション管理の適正化の推進に関する法律施行規則（平成13年国土交通省" & vbCrLf &
            "令第110号）第１条の６に規定する通知書及びマンションの管理の適正化の推進に関する法律" & vbCrLf &
            "（平成12年法律第149号）第５条の８に規定する認定管理計画又はこれらの写しを添付して申" & vbCrLf &
            "請する場合においては「有」に、添付しないで申請する場合においては「無」に「レ」マーク" & vbCrLf &
            "を入れてください。"

        ' String.Replace changes every occurrence. The note contains 第５条の８ twice, so both become
        ' 第５条の18, and its single 第１条の６ becomes 第１条の12; timings below this member keep the original
        ' numbers.
        If _document.Properties.TimingOfApplication >= TimingOfApplicationType.長期優良住宅建築等計画の認定後_施行規則改正_平成28年9月30日未満の計画 Then
            targetLabelText = targetLabelText.Replace("第５条の８", "第５条の18")
            targetLabelComment = targetLabelComment.Replace("第５条の８", "第５条の18")
            targetLabelComment = targetLabelComment.Replace("第１条の６", "第１条の12")
        End If

        ' Both labels are set on every call, even while Label201 is hidden, so the right text is
        ' already in place when the wider layout shows it.
        Me.Label196.Text = targetLabelText
        Me.Label201.Text = targetLabelComment

    End Sub

    ''' <summary>
    ''' Resets through the base class, then moves the work area's scroll position back to its
    ''' minimum so the page opens at the top.
    ''' </summary>
    Public Overrides Sub ResetPage()

        MyBase.ResetPage()
        ' Scroll to the top of the form.
        Me._workAreaPanel.VerticalScroll.Value = Me._workAreaPanel.VerticalScroll.Minimum

    End Sub

    ''' <summary>
    ''' The order matters. RefreshText applies the timing-dependent layout and texts before SetData
    ''' runs, and the scroll reset comes last so it applies after all layout changes.
    ''' </summary>
    Public Overrides Sub RefreshPage()

        MyBase.RefreshPage()
        RefreshText()
        SetData()
        ' Scroll to the top of the form.
        Me._workAreaPanel.VerticalScroll.Value = Me._workAreaPanel.VerticalScroll.Minimum

    End Sub

#End Region

#Region " Event handling methods "

    ''' <summary>
    ''' Uses the standard event-handler signature. It recomputes only the overview comment labels,
    ''' leaving the layout, the numbering and the stored values untouched.
    ''' </summary>
    Private Sub _ApplyLawChecbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshTextLongTermOverviewComment()
    End Sub

#End Region

End Class
