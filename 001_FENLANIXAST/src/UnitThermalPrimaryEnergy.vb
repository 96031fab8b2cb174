' Declares the designer-managed part of a work page form that inherits UnitWorkPageFormBase: check
' boxes, group boxes, labels, a tab page and a text box, plus private flags and saved check box
' references used by the rest of the class. Every control field is declared WithEvents, so event
' handlers elsewhere in the class can bind to these controls with Handles clauses. The Dispose
' override releases the designer's component container before handing control to the base form.
' Option Strict Off allows implicit narrowing conversions and late binding throughout this file.
Option Strict Off
Option Explicit On 

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UnitThermalPrimaryEnergy
    Inherits FENLANIX.AST.UnitWorkPageFormBase

    '==========================================================================================
    '
    '   PROGRAM ID   : UnitThermalPrimaryEnergy
    '
    '   DESCRIPTION  :
    '       一次エネルギー入力ページ
    '
    '------------------------------------------------------------------------------------------
    '
    '   CREATE       : 2004.3.17
    '
    '==========================================================================================

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one of them detaches
    ''' Handles-bound handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents _std2HotWaterHeaterCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2HotWaterHeaterCheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2CoolingMethodCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2CoolingMethodCheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2HeatingMethodCheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2HeatingMethodCheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2HeatingMethodCheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2HeatingMethodCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents _headerLabel13 As System.Windows.Forms.Label
    Friend WithEvents _std2LightingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _std2LightingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _std2StandardCheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents _std2StandardCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents _std2Standard2GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _std2Standard2CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents _headerLabel14 As System.Windows.Forms.Label
    Friend WithEvents _std2Standard2CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents _credentialNumberTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _std1HeatMethodGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _std1HeatMethodCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents _headerLabel8 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents _headerLabel7 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents _headerLabel6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents _headerLabel5 As System.Windows.Forms.Label
    Friend WithEvents _headerLabel4 As System.Windows.Forms.Label

#Region "   フィールド  "
    '************************************************
    '　　データ　フィールド
    '************************************************
    ''' <summary>
    ''' Boolean fields start as False, so until a value is assigned, this flag reads as before the
    ''' cutoff date. The same holds for _isOver251201 below. Nothing here links the two date flags,
    ''' so code that tests the later cutoff cannot assume the earlier flag has also been set.
    ''' </summary>
    Private _isOver221001 As Boolean        '適用開始日フラグ(H22.10.1以降か？)
    ''' <summary>
    ''' Like the date flags, this reads False until it is assigned, so any check made before it is
    ''' set behaves as though the flag were off.
    ''' </summary>
    Private _specBase5_1Exists As Boolean   '基準5-1「空調・換気負荷低減」のチェックボックスフラグ

    '広域用特定建築物ファイルの場合、クラス8がある。
    Private _saveCheckBox5_2_Class6 As CheckBox
    Private _isOver251201 As Boolean        '適用開始日フラグ(2013.12.1以降か？)
    ''' <summary>
    ''' Reference fields such as these saved check boxes start as Nothing, so code that reads one
    ''' must allow for it never having been assigned.
    ''' </summary>
    Private _saveCheckBox5_2_Class8 As CheckBox
    Private _saveCheckBox5_2_Class7 As CheckBox

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose, not on a finalizer call
            ' where disposing is False. AndAlso keeps the check from dereferencing components when
            ' no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing the same disposing flag lets the base form make the same
            ' explicit-versus-finalizer distinction for its own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
