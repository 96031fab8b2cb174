<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModifyStartupDialog
    Inherits Belsara.DialogObjects.DialogBase

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModifyStartupDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me._partPanel = New System.Windows.Forms.Panel()
        Me._entrySheet = New GrapeCity.Win.ElTabelleSheet.Sheet()
        Me._quantityLabel = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me._HQuantity = New System.Windows.Forms.Label()
        Me._inputQuantityButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me._issueNumber45Label = New System.Windows.Forms.Label()
        Me._issueNumber3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me._issueNumber2 = New System.Windows.Forms.TextBox()
        Me._HIssue = New System.Windows.Forms.Label()
        Me._issueBranchFrom = New System.Windows.Forms.TextBox()
        Me._HFromTo = New System.Windows.Forms.Label()
        Me._issueBranchTo = New System.Windows.Forms.TextBox()
        Me._TIssue = New System.Windows.Forms.Label()
        Me._modeAttachedOptionButton = New System.Windows.Forms.RadioButton()
        Me._modeAllOptionButton = New System.Windows.Forms.RadioButton()
        Me._okButton = New System.Windows.Forms.Button()
        Me._cancelButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._allPanel = New System.Windows.Forms.Panel()
        Me._issueNumber4 = New System.Windows.Forms.TextBox()
        Me._issueNumber5Label = New System.Windows.Forms.Label()
        Me._issueNumberBetweenLabel = New System.Windows.Forms.Label()
        Me._evaluationOganizerNumberTextBox = New System.Windows.Forms.TextBox()
        Me._roomCountInformationLabel = New System.Windows.Forms.Label()
        Me._partPanel.SuspendLayout()
        CType(Me._entrySheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._allPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(319, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "設計内容を変更する住戸を指定し、交付番号を入力してください。"
        '
        '_partPanel
        '
        Me._partPanel.Controls.Add(Me._entrySheet)
        Me._partPanel.Controls.Add(Me._quantityLabel)
        Me._partPanel.Controls.Add(Me.Label7)
        Me._partPanel.Controls.Add(Me.Label6)
        Me._partPanel.Controls.Add(Me._HQuantity)
        Me._partPanel.Controls.Add(Me._inputQuantityButton)
        Me._partPanel.Location = New System.Drawing.Point(21, 122)
        Me._partPanel.Name = "_partPanel"
        Me._partPanel.Size = New System.Drawing.Size(480, 254)
        Me._partPanel.TabIndex = 6
        '
        '_entrySheet
        '
        Me._entrySheet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._entrySheet.Data = CType(resources.GetObject("_entrySheet.Data"), GrapeCity.Win.ElTabelleSheet.SheetData)
        Me._entrySheet.Location = New System.Drawing.Point(175, 8)
        Me._entrySheet.Margin = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me._entrySheet.Name = "_entrySheet"
        Me._entrySheet.Size = New System.Drawing.Size(298, 238)
        Me._entrySheet.TabIndex = 5
        '
        '_quantityLabel
        '
        Me._quantityLabel.AutoSize = True
        Me._quantityLabel.Location = New System.Drawing.Point(95, 42)
        Me._quantityLabel.Margin = New System.Windows.Forms.Padding(8, 8, 3, 0)
        Me._quantityLabel.Name = "_quantityLabel"
        Me._quantityLabel.Size = New System.Drawing.Size(17, 12)
        Me._quantityLabel.TabIndex = 2
        Me._quantityLabel.Text = "－"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(3, 94)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(165, 65)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "※一度変更対象にした住戸を取り消すことは出来ません。その場合は変更設計を最初から" & _
            "やり直しになりますのでご注意ください。"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(3, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 29)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "※変更設計申請開始後は、変更住戸の追加のみ行えます。"
        '
        '_HQuantity
        '
        Me._HQuantity.AutoSize = True
        Me._HQuantity.Location = New System.Drawing.Point(13, 42)
        Me._HQuantity.Margin = New System.Windows.Forms.Padding(12, 8, 3, 0)
        Me._HQuantity.Name = "_HQuantity"
        Me._HQuantity.Size = New System.Drawing.Size(71, 12)
        Me._HQuantity.TabIndex = 1
        Me._HQuantity.Text = "変更住戸数："
        '
        '_inputQuantityButton
        '
        Me._inputQuantityButton.Location = New System.Drawing.Point(14, 8)
        Me._inputQuantityButton.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me._inputQuantityButton.Name = "_inputQuantityButton"
        Me._inputQuantityButton.Size = New System.Drawing.Size(122, 23)
        Me._inputQuantityButton.TabIndex = 0
        Me._inputQuantityButton.Text = "変更住戸数の入力..."
        Me._inputQuantityButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 8)
        Me.Label5.Margin = New System.Windows.Forms.Padding(12, 8, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(149, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "設計住宅性能評価交付番号"
        '
        '_issueNumber45Label
        '
        Me._issueNumber45Label.AutoSize = True
        Me._issueNumber45Label.Location = New System.Drawing.Point(291, 8)
        Me._issueNumber45Label.Name = "_issueNumber45Label"
        Me._issueNumber45Label.Size = New System.Drawing.Size(35, 12)
        Me._issueNumber45Label.TabIndex = 5
        Me._issueNumber45Label.Text = "-1-2-"
        '
        '_issueNumber3
        '
        Me._issueNumber3.BackColor = System.Drawing.SystemColors.Window
        Me._issueNumber3.Location = New System.Drawing.Point(253, 4)
        Me._issueNumber3.MaxLength = 4
        Me._issueNumber3.Name = "_issueNumber3"
        Me._issueNumber3.Size = New System.Drawing.Size(36, 19)
        Me._issueNumber3.TabIndex = 4
        Me._issueNumber3.Text = "0000"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(242, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "-"
        '
        '_issueNumber2
        '
        Me._issueNumber2.BackColor = System.Drawing.SystemColors.Window
        Me._issueNumber2.Location = New System.Drawing.Point(217, 4)
        Me._issueNumber2.MaxLength = 2
        Me._issueNumber2.Name = "_issueNumber2"
        Me._issueNumber2.Size = New System.Drawing.Size(22, 19)
        Me._issueNumber2.TabIndex = 2
        Me._issueNumber2.Text = "00"
        '
        '_HIssue
        '
        Me._HIssue.AutoSize = True
        Me._HIssue.Location = New System.Drawing.Point(167, 8)
        Me._HIssue.Name = "_HIssue"
        Me._HIssue.Size = New System.Drawing.Size(49, 12)
        Me._HIssue.TabIndex = 1
        Me._HIssue.Text = "第 019 -"
        '
        '_issueBranchFrom
        '
        Me._issueBranchFrom.BackColor = System.Drawing.SystemColors.Window
        Me._issueBranchFrom.Location = New System.Drawing.Point(340, 4)
        Me._issueBranchFrom.MaxLength = 5
        Me._issueBranchFrom.Name = "_issueBranchFrom"
        Me._issueBranchFrom.Size = New System.Drawing.Size(44, 19)
        Me._issueBranchFrom.TabIndex = 9
        '
        '_HFromTo
        '
        Me._HFromTo.AutoSize = True
        Me._HFromTo.Location = New System.Drawing.Point(390, 8)
        Me._HFromTo.Name = "_HFromTo"
        Me._HFromTo.Size = New System.Drawing.Size(17, 12)
        Me._HFromTo.TabIndex = 10
        Me._HFromTo.Text = "～"
        '
        '_issueBranchTo
        '
        Me._issueBranchTo.BackColor = System.Drawing.SystemColors.Window
        Me._issueBranchTo.Location = New System.Drawing.Point(413, 4)
        Me._issueBranchTo.MaxLength = 5
        Me._issueBranchTo.Name = "_issueBranchTo"
        Me._issueBranchTo.Size = New System.Drawing.Size(44, 19)
        Me._issueBranchTo.TabIndex = 11
        '
        '_TIssue
        '
        Me._TIssue.AutoSize = True
        Me._TIssue.Location = New System.Drawing.Point(459, 8)
        Me._TIssue.Name = "_TIssue"
        Me._TIssue.Size = New System.Drawing.Size(17, 12)
        Me._TIssue.TabIndex = 12
        Me._TIssue.Text = "号"
        '
        '_modeAttachedOptionButton
        '
        Me._modeAttachedOptionButton.AutoSize = True
        Me._modeAttachedOptionButton.Location = New System.Drawing.Point(17, 100)
        Me._modeAttachedOptionButton.Margin = New System.Windows.Forms.Padding(26, 8, 3, 3)
        Me._modeAttachedOptionButton.Name = "_modeAttachedOptionButton"
        Me._modeAttachedOptionButton.Size = New System.Drawing.Size(71, 16)
        Me._modeAttachedOptionButton.TabIndex = 5
        Me._modeAttachedOptionButton.Text = "一部住戸"
        Me._modeAttachedOptionButton.UseVisualStyleBackColor = True
        '
        '_modeAllOptionButton
        '
        Me._modeAllOptionButton.AutoSize = True
        Me._modeAllOptionButton.Checked = True
        Me._modeAllOptionButton.Location = New System.Drawing.Point(17, 33)
        Me._modeAllOptionButton.Margin = New System.Windows.Forms.Padding(8, 12, 3, 3)
        Me._modeAllOptionButton.Name = "_modeAllOptionButton"
        Me._modeAllOptionButton.Size = New System.Drawing.Size(59, 16)
        Me._modeAllOptionButton.TabIndex = 1
        Me._modeAllOptionButton.TabStop = True
        Me._modeAllOptionButton.Text = "全住戸"
        Me._modeAllOptionButton.UseVisualStyleBackColor = True
        '
        '_okButton
        '
        Me._okButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._okButton.Location = New System.Drawing.Point(206, 380)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(210, 23)
        Me._okButton.TabIndex = 7
        Me._okButton.Text = "この内容で変更設計申請を開始する"
        Me._okButton.UseVisualStyleBackColor = True
        '
        '_cancelButton
        '
        Me._cancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cancelButton.Location = New System.Drawing.Point(419, 380)
        Me._cancelButton.Margin = New System.Windows.Forms.Padding(0)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(75, 23)
        Me._cancelButton.TabIndex = 8
        Me._cancelButton.Text = "キャンセル"
        Me._cancelButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(178, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(313, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "※住棟の設計内容を変更する場合、「全住戸」を選んでください。"
        '
        '_allPanel
        '
        Me._allPanel.Controls.Add(Me._issueBranchFrom)
        Me._allPanel.Controls.Add(Me._issueNumber4)
        Me._allPanel.Controls.Add(Me._issueNumber5Label)
        Me._allPanel.Controls.Add(Me._issueNumberBetweenLabel)
        Me._allPanel.Controls.Add(Me._evaluationOganizerNumberTextBox)
        Me._allPanel.Controls.Add(Me.Label5)
        Me._allPanel.Controls.Add(Me._HIssue)
        Me._allPanel.Controls.Add(Me._TIssue)
        Me._allPanel.Controls.Add(Me._issueNumber45Label)
        Me._allPanel.Controls.Add(Me._issueBranchTo)
        Me._allPanel.Controls.Add(Me._issueNumber3)
        Me._allPanel.Controls.Add(Me._HFromTo)
        Me._allPanel.Controls.Add(Me.Label3)
        Me._allPanel.Controls.Add(Me._issueNumber2)
        Me._allPanel.Location = New System.Drawing.Point(21, 57)
        Me._allPanel.Margin = New System.Windows.Forms.Padding(12, 5, 3, 3)
        Me._allPanel.Name = "_allPanel"
        Me._allPanel.Size = New System.Drawing.Size(480, 32)
        Me._allPanel.TabIndex = 4
        '
        '_issueNumber4
        '
        Me._issueNumber4.BackColor = System.Drawing.SystemColors.Window
        Me._issueNumber4.Location = New System.Drawing.Point(301, 4)
        Me._issueNumber4.MaxLength = 1
        Me._issueNumber4.Name = "_issueNumber4"
        Me._issueNumber4.Size = New System.Drawing.Size(15, 19)
        Me._issueNumber4.TabIndex = 7
        Me._issueNumber4.Text = "1"
        '
        '_issueNumber5Label
        '
        Me._issueNumber5Label.AutoSize = True
        Me._issueNumber5Label.Location = New System.Drawing.Point(316, 8)
        Me._issueNumber5Label.Name = "_issueNumber5Label"
        Me._issueNumber5Label.Size = New System.Drawing.Size(23, 12)
        Me._issueNumber5Label.TabIndex = 8
        Me._issueNumber5Label.Text = "-2-"
        '
        '_issueNumberBetweenLabel
        '
        Me._issueNumberBetweenLabel.AutoSize = True
        Me._issueNumberBetweenLabel.Location = New System.Drawing.Point(291, 8)
        Me._issueNumberBetweenLabel.Name = "_issueNumberBetweenLabel"
        Me._issueNumberBetweenLabel.Size = New System.Drawing.Size(11, 12)
        Me._issueNumberBetweenLabel.TabIndex = 6
        Me._issueNumberBetweenLabel.Text = "-"
        '
        '_evaluationOganizerNumberTextBox
        '
        Me._evaluationOganizerNumberTextBox.Location = New System.Drawing.Point(181, 4)
        Me._evaluationOganizerNumberTextBox.Name = "_evaluationOganizerNumberTextBox"
        Me._evaluationOganizerNumberTextBox.Size = New System.Drawing.Size(24, 19)
        Me._evaluationOganizerNumberTextBox.TabIndex = 6
        Me._evaluationOganizerNumberTextBox.Text = "019"
        Me._evaluationOganizerNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_roomCountInformationLabel
        '
        Me._roomCountInformationLabel.AutoSize = True
        Me._roomCountInformationLabel.Location = New System.Drawing.Point(79, 35)
        Me._roomCountInformationLabel.Name = "_roomCountInformationLabel"
        Me._roomCountInformationLabel.Size = New System.Drawing.Size(87, 12)
        Me._roomCountInformationLabel.TabIndex = 2
        Me._roomCountInformationLabel.Text = "(全住戸数 * 戸)"
        '
        'ModifyStartupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 412)
        Me.Controls.Add(Me._roomCountInformationLabel)
        Me.Controls.Add(Me._modeAllOptionButton)
        Me.Controls.Add(Me._allPanel)
        Me.Controls.Add(Me._modeAttachedOptionButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me._okButton)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._partPanel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModifyStartupDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "変更設計申請の開始"
        Me._partPanel.ResumeLayout(False)
        Me._partPanel.PerformLayout()
        CType(Me._entrySheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me._allPanel.ResumeLayout(False)
        Me._allPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents _partPanel As System.Windows.Forms.Panel
    Friend WithEvents _HQuantity As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents _issueNumber45Label As System.Windows.Forms.Label
    Friend WithEvents _issueNumber3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents _issueNumber2 As System.Windows.Forms.TextBox
    Friend WithEvents _HIssue As System.Windows.Forms.Label
    Friend WithEvents _issueBranchFrom As System.Windows.Forms.TextBox
    Friend WithEvents _HFromTo As System.Windows.Forms.Label
    Friend WithEvents _issueBranchTo As System.Windows.Forms.TextBox
    Friend WithEvents _TIssue As System.Windows.Forms.Label
    Friend WithEvents _modeAttachedOptionButton As System.Windows.Forms.RadioButton
    Friend WithEvents _modeAllOptionButton As System.Windows.Forms.RadioButton
    Private WithEvents _okButton As System.Windows.Forms.Button
    Private WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents _allPanel As System.Windows.Forms.Panel
    Friend WithEvents _entrySheet As GrapeCity.Win.ElTabelleSheet.Sheet
    Friend WithEvents _quantityLabel As System.Windows.Forms.Label
    Private WithEvents _inputQuantityButton As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents _roomCountInformationLabel As System.Windows.Forms.Label
    Friend WithEvents _evaluationOganizerNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _issueNumber5Label As System.Windows.Forms.Label
    Friend WithEvents _issueNumber4 As System.Windows.Forms.TextBox
    Friend WithEvents _issueNumberBetweenLabel As System.Windows.Forms.Label

End Class
