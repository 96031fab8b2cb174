<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitThermalEvaluationReport
    Inherits FENLANIX.AST.UnitWorkPageFormBase

    'Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnitThermalEvaluationReport))
        Me._workAreaPanel = New System.Windows.Forms.Panel
        Me._areaKbnLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me._mainSheet = New GrapeCity.Win.ElTabelleSheet.Sheet
        Me._modifyMessageLabel = New System.Windows.Forms.Label
        Me._workAreaPanel.SuspendLayout()
        CType(Me._mainSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_workAreaPanel
        '
        Me._workAreaPanel.Controls.Add(Me._areaKbnLabel)
        Me._workAreaPanel.Controls.Add(Me.Label1)
        Me._workAreaPanel.Controls.Add(Me._mainSheet)
        Me._workAreaPanel.Controls.Add(Me._modifyMessageLabel)
        Me._workAreaPanel.Location = New System.Drawing.Point(13, 12)
        Me._workAreaPanel.Name = "_workAreaPanel"
        Me._workAreaPanel.Size = New System.Drawing.Size(881, 536)
        Me._workAreaPanel.TabIndex = 2
        '
        '_areaKbnLabel
        '
        Me._areaKbnLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._areaKbnLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._areaKbnLabel.Location = New System.Drawing.Point(840, 3)
        Me._areaKbnLabel.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me._areaKbnLabel.Name = "_areaKbnLabel"
        Me._areaKbnLabel.Size = New System.Drawing.Size(37, 19)
        Me._areaKbnLabel.TabIndex = 2
        Me._areaKbnLabel.Text = "2"
        Me._areaKbnLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(780, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(8, 3, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "地域区分"
        '
        '_mainSheet
        '
        Me._mainSheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._mainSheet.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me._mainSheet.Data = CType(resources.GetObject("_mainSheet.Data"), GrapeCity.Win.ElTabelleSheet.SheetData)
        Me._mainSheet.Location = New System.Drawing.Point(3, 25)
        Me._mainSheet.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me._mainSheet.Name = "_mainSheet"
        Me._mainSheet.Size = New System.Drawing.Size(875, 508)
        Me._mainSheet.TabIndex = 0
        '
        '_modifyMessageLabel
        '
        Me._modifyMessageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._modifyMessageLabel.AutoEllipsis = True
        Me._modifyMessageLabel.Location = New System.Drawing.Point(8, 6)
        Me._modifyMessageLabel.Margin = New System.Windows.Forms.Padding(8, 3, 3, 0)
        Me._modifyMessageLabel.Name = "_modifyMessageLabel"
        Me._modifyMessageLabel.Size = New System.Drawing.Size(667, 16)
        Me._modifyMessageLabel.TabIndex = 1
        Me._modifyMessageLabel.Text = "5.温熱環境・エネルギー消費量に関すること"
        '
        'UnitThermalEvaluationReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(906, 591)
        Me.Controls.Add(Me._workAreaPanel)
        Me.Name = "UnitThermalEvaluationReport"
        Me.Text = "UnitThermalEvaluationReport"
        Me._workAreaPanel.ResumeLayout(False)
        Me._workAreaPanel.PerformLayout()
        CType(Me._mainSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _workAreaPanel As System.Windows.Forms.Panel
    Friend WithEvents _mainSheet As GrapeCity.Win.ElTabelleSheet.Sheet
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents _modifyMessageLabel As System.Windows.Forms.Label
    Friend WithEvents _areaKbnLabel As System.Windows.Forms.Label

End Class
