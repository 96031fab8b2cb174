' Declares the designer-generated half of the main window form: the menu strip, tool strip, status
' strip, panels, group boxes, buttons and labels it shows, plus the state its methods share. Every
' control field is declared WithEvents, so a Handles clause in this class binds to that control's
' events and follows whichever instance is later assigned to the field. Dispose releases the
' designer's components container before the base form tears down its window handle and child
' controls. Two Windows API declarations let the form find the monitor under a screen point and
' read that monitor's scale factor. The protected fields at the end hold window, document, edit
' and evaluation-lock state for this form and any form derived from it.
Imports ExcelCreator
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose still runs if disposing the components container
        ' throws, so the window handle and child controls are always released.
        Try
            ' disposing is True only on an explicit Dispose call; on the finalizer path it is
            ' False and other managed objects may already be finalized, so they are not touched
            ' then.
            If disposing Then
                ' components stays Nothing when no container was ever created, and this guard
                ' avoids a NullReferenceException in that case.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            ' The base Form disposes its child controls and destroys the window handle, so this
            ' call must come last, after the container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend fields can be reached from any code in the same assembly, while the Private ones such
    ''' as the strips, panels and most buttons can be used only inside this class.
    ''' </summary>
    Friend WithEvents _mainWindowMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents filesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents newMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents openMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents closeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents saveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents saveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fileSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents printMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents accessHistryStartSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents accessHistryEndSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents copyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents insertRowPasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents insertRowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents clearMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents deleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents editCellMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents selectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents viewsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _groupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents homePageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents licenseSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents licenseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents aboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _mainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents newToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents openToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents saveToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents printToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cutToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents copyToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pasteToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents clearToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents deleteToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents insertRowToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents _mainStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents mainStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mainStatusSheetCelcedLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents _mainContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Private WithEvents _clientAreaPane As System.Windows.Forms.Panel
    Private WithEvents _menuContainer As System.Windows.Forms.Panel
    Private WithEvents _projectInformationGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents _checkCompletedButton As System.Windows.Forms.Button
    Private WithEvents _revisionHistoryButton As System.Windows.Forms.Button
    Private WithEvents _isueReceptNumberButton As System.Windows.Forms.Button
    Private WithEvents _printCompareIDLabel As System.Windows.Forms.Label
    Private WithEvents _receiptDateLabel As System.Windows.Forms.Label
    Private WithEvents _receiptDateTitleLabel As System.Windows.Forms.Label
    Private WithEvents _lastUpdateDateLabel As System.Windows.Forms.Label
    Private WithEvents _receiptNumberLabel As System.Windows.Forms.Label
    Private WithEvents _collationIDTitleLabel As System.Windows.Forms.Label
    Private WithEvents _receiptNumberTitleLabel As System.Windows.Forms.Label
    Private WithEvents _lastUpdateDateTitleLabel As System.Windows.Forms.Label
    Private WithEvents _projectNameTitleLabel As System.Windows.Forms.Label
    Private WithEvents _unitGroup As System.Windows.Forms.GroupBox
    Private WithEvents _menuUnitSoundLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitSecurityLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitOldPersonExclusiveLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitLightLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitAirLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitThermalLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitRenewalLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitMaintenanceLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitFireLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitSoundButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitSecurityButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitOldPersonExclusiveButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitLightButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitAirButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitThermalButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitRenewalButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitMaintenanceButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitFireButton As System.Windows.Forms.Button
    Private WithEvents _buildingGroup As System.Windows.Forms.GroupBox
    Private WithEvents _menuBuildingUpdateLabel As System.Windows.Forms.Label
    Private WithEvents _menuBuildingMaintenanceLabel As System.Windows.Forms.Label
    Private WithEvents _menuBuildingDeterirationLabel As System.Windows.Forms.Label
    Private WithEvents _menuBuildingFireLabel As System.Windows.Forms.Label
    Private WithEvents _menuBuildingStructureLabel As System.Windows.Forms.Label
    Private WithEvents _menuBuildingUpdateButton As System.Windows.Forms.Button
    Private WithEvents _menuBuildingMaintenanceButton As System.Windows.Forms.Button
    Private WithEvents _menuBuildingDeterirationButton As System.Windows.Forms.Button
    Private WithEvents _menuBuildingFireButton As System.Windows.Forms.Button
    Private WithEvents _menuBuildingStructureButton As System.Windows.Forms.Button
    Private WithEvents _menuConfirmResultLabel As System.Windows.Forms.Label
    Private WithEvents _menuDiagramLabel As System.Windows.Forms.Label
    Private WithEvents _menuApplicationLabel As System.Windows.Forms.Label
    Private WithEvents _menuConfirmResultButton As System.Windows.Forms.Button
    Private WithEvents _menuDiagramButton As System.Windows.Forms.Button
    Private WithEvents _menuApplicationButton As System.Windows.Forms.Button
    Private WithEvents _menuUnitOldPersonCommonLabel As System.Windows.Forms.Label
    Private WithEvents _menuUnitOldPersonCommonButton As System.Windows.Forms.Button
    Private WithEvents _projectNameLabel As System.Windows.Forms.Label
    Private WithEvents _menuButtonPanel As System.Windows.Forms.Panel
    Private WithEvents _outputXMLButton As System.Windows.Forms.Button
    ''' <summary>
    ''' SaveFileDialog is a Component rather than a Control, so it never sits in a Controls
    ''' collection and is shown only when code calls ShowDialog on it.
    ''' </summary>
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog
    Private WithEvents _evaluatedButton As System.Windows.Forms.Button
    ''' <summary>
    ''' A ToolStripLabel lives in a tool strip's Items collection, not in a form's Controls, so it
    ''' is laid out by its owning strip.
    ''' </summary>
    Private WithEvents _evaluatedToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents _modifyDisplayItemButton As System.Windows.Forms.Button
    Private WithEvents _modifyDisplayItemLabel As System.Windows.Forms.Label
    Private WithEvents _modifyDesignButton As System.Windows.Forms.Button
    Private WithEvents _projectModePictureBox As System.Windows.Forms.PictureBox
    Private WithEvents _evaluatedPictureBox As PictureBox
    Private WithEvents _informationPanePanel As Panel
    Private WithEvents _functionPanel As Panel
    Private WithEvents _betweenCheckButton As Button
    Friend WithEvents browsNewMenuItem As ToolStripMenuItem
    Private WithEvents _startConstructionButton As Button
    Private WithEvents _exportConstructionDocumentButton As Button
    Private WithEvents _constructionModePanel As Panel
    Private WithEvents _modifyListButton As Button
    Private WithEvents _startModifyButton As Button
    Private WithEvents _designModePanel As Panel
    Private WithEvents _modifyCountLabel As Label
    Private WithEvents _designModeControlPanel As Panel
    Private WithEvents _startModifyConstructionButton As Button
    Private WithEvents _exportConstructionDocumentButton2 As Button
    Private WithEvents _updateHistoryMenuItem As ToolStripMenuItem
    Friend WithEvents _versionToolStripStatusLabel As ToolStripStatusLabel
    Private WithEvents _projectStateLabel As Label
    Private WithEvents _menuEvaluationItemSelectLabel As Label
    Private WithEvents _menuEvaluationItemSelectButton As Button
    Private WithEvents _menuLiquefactionLabel As Label
    Private WithEvents _menuLiquefactionButton As Button
    Private WithEvents _unitEvaluateItemSelectToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Private WithEvents _outputXMLPublicButton As Button
    Private WithEvents _importDesignDocumentButton As Button
    Private WithEvents _menuLongTermLabel As Label
    Private WithEvents _menuLongTermButton As Button
    Private WithEvents _longTermDummyLabel As Label
    Private WithEvents _requestTimeSelectPanel As Panel
    Private WithEvents _changeRequestTimeButton As Button
    Private WithEvents _select20220401AfterButton As Button
    Private WithEvents _selectRequestTimeLabel As Label
    Private WithEvents _select20220220AfterButton As Button
    Private WithEvents _select20220219BeforeButton As Button
    Private WithEvents _requestTimeSelectLabel As Label
    Private WithEvents _explainApplyLongTermLabel As Label
    ''' <summary>
    ''' ToolTip is a Component, not a Control; it shows text for a control only after SetToolTip has
    ''' been called for that control.
    ''' </summary>
    Private WithEvents _mainWindowToolTip As ToolTip
    Private WithEvents _selectDateExplainButton As Button
    Private WithEvents _select20221001AfterButton As Button
    Private WithEvents _select20230401AfterButton As Button
    Private WithEvents _select20251201AfterButton As Button
    Private WithEvents _select20260401AfterButton As Button

#End Region

#Region "定義"
    ''' <summary>
    ''' Returns the handle of the monitor containing the given screen point; System.Drawing.Point
    ''' has two Int32 fields, matching the native POINT passed by value, and dwFlags picks what
    ''' comes back when the point lies on no monitor (0 gives a zero handle, 1 the primary monitor,
    ''' 2 the nearest one).
    ''' </summary>
    Public Declare Function MonitorFromPoint Lib "user32.dll" (ByVal point As Point, ByVal dwFlags As Integer) As IntPtr

    ''' <summary>
    ''' Writes the monitor's scale as a percentage into pScale through ByRef, for example 100, 125
    ''' or 150, and returns an HRESULT where 0 means success; the export exists only on Windows 8.1
    ''' and later, so calling it on older systems raises EntryPointNotFoundException or
    ''' DllNotFoundException.
    ''' </summary>
    Public Declare Function GetScaleFactorForMonitor Lib "Shcore.dll" (ByVal hMon As IntPtr, ByRef pScale As UInt32) As Integer

#End Region

    '拡大・縮小率の取得フラグ
    Private _getMainDisplayScaleFactor As Boolean


    ''' <summary>
    ''' FormWindowState defaults to Normal (value 0), so this holds Normal until a value is stored;
    ''' Minimized and Maximized are the other two states.
    ''' </summary>
    Protected startWindowState As FormWindowState
    ''' <summary>
    ''' Starts False for every new form instance; being Protected, derived forms can read and set it
    ''' directly.
    ''' </summary>
    Protected _closed As Boolean

    Protected _root As Root
    ''' <summary>
    ''' Stays Nothing until assigned, so code reading it must handle a missing path as well as an
    ''' empty one.
    ''' </summary>
    Protected _commandLineFilePath As String

    Protected _documents As Belsara.DocumentObjects.Documents
    Protected editManager As Belsara.ElTabelle.EditManager
    ''' <summary>
    ''' The List is not created by this declaration; calling Add before a New List is assigned
    ''' throws NullReferenceException.
    ''' </summary>
    Protected toolStripItems As List(Of ToolStripItem)
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new container detaches Handles-bound handlers
    ''' from the previous object and attaches them to the new one, and assigning Nothing detaches
    ''' them.
    ''' </summary>
    Protected WithEvents _containerWindow As ContainerFormBase
    ''' <summary>
    ''' Together with the next two flags this starts False, so the diagnosed/undiagnosed setting
    ''' stays changeable until code sets the flag True; each flag covers its own section
    ''' independently.
    ''' </summary>
    Protected _noEvaluate As Boolean    '変更箇所5の変更応急:"物件概要"の診断/未診断を変更できないように
    Protected _noEvaluateBuilding As Boolean    '変更箇所5の変更応急:"建物評価項目"の診断/未診断を変更できないように
    Protected _noEvaluateUnit As Boolean    '変更箇所5の変更応急:"住戸評価項目"の診断/未診断を変更できないように
    ''' <summary>
    ''' Holding a separate copy of the first-entered value lets later code compare the current
    ''' selection against it to tell whether the key has changed since loading.
    ''' </summary>
    Protected _beforeTime As Belsara.DocumentObjects.TimingOfApplicationKeys    '適用時期キーの初期入力データ保持用

End Class
