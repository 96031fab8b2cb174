' Sets up the unit-level thermal environment and primary energy work page when it is built with a
' document. The constructor binds the page to the active document's UnitThermalPrimaryEnergy
' section, tags area and description controls with their numbers or keys, and fills the rank check
' group. It then collects related checkboxes into CheckGroupManager instances. Every manager, the
' rank group and the primary energy checkbox report changes to OnCheckBox_CheckedChanged. The
' managers exist only after this constructor runs.
Imports Belsara.FixedDataObjects

Partial Public Class UnitThermalPrimaryEnergy
    Inherits UnitWorkPageFormBase

    Private WithEvents _blockStd2Panel2 As System.Windows.Forms.Panel
    Private WithEvents Panel1 As System.Windows.Forms.Panel

    ''' <summary>資格関連チェックマネージャ</summary>
    Private WithEvents _credentialCheckManager As CheckGroupManager = Nothing
    ''' <summary>地域区分チェックグループマネージャ</summary>
    Private WithEvents _areaCheckManager As CheckGroupManager = Nothing
    ''' <summary>その他基準関連チェックマネージャ</summary>
    Private WithEvents _standardCheckManager As CheckGroupManager = Nothing
    ''' <summary>資格チェックボックスグループマネージャ</summary>
    Private WithEvents _credentialCheckGroupManager As CheckGroupManager = Nothing
    ''' <summary>外皮チェックボックスグループマネージャ</summary>
    Private WithEvents _outerWallCheckGroupManager As CheckGroupManager = Nothing
    ''' <summary>その他基準関連チェックボックスグループマネージャ</summary>
    Private WithEvents _std2StandardCheckGroupManager As CheckGroupManager = Nothing
    ''' <summary>その他基準関連チェックボックスグループマネージャ</summary>
    Private WithEvents _std2Standard2CheckGroupManager As CheckGroupManager = Nothing
    ''' <summary>ページ初期化中を示すフラグ</summary>
    Private _pageInitializing As Boolean = False

    ''' <summary>
    ''' The parameterless constructor only builds the controls: no document is bound, every manager
    ''' stays Nothing and no change handler is attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The base constructor runs first and supplies _root. InitializeComponent must run before any
    ''' control below is read.
    ''' </summary>
    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        MyBase.New(root, containerKeyValue)
        InitializeComponent()
        ' ActiveUnitDocument and _displayItemKey are set before InitializeUnitForm, because the
        ' note it receives is looked up through _displayItemKey.
        Me.ActiveUnitDocument = Me._root.ActiveDocument.UnitThermalPrimaryEnergy
        Me._displayItemKey = WorkPageKeys.住戸_温熱環境_一次エネ
        Me.InitializeUnitForm(FixedDatas.DisplayItemTypes(_displayItemKey).Note, _workAreaPanel)
        Me.InitializeControlDesignSettings(Me)

        '********************************************
        '地域区分チェックグループマネージャ生成
        '********************************************
        _areaCheckManager = New CheckGroupManager

        ' Only direct CheckBox children of _areaGroupBox join the area manager; checkboxes nested
        ' in another container inside it are not found.
        For Each _control As System.Windows.Forms.Control In _areaGroupBox.Controls
            If TypeOf _control Is System.Windows.Forms.CheckBox Then
                _areaCheckManager.AddItem(CType(_control, System.Windows.Forms.CheckBox))
            End If
        Next

        ' Each area checkbox gets its class number as Tag, so "_areaCheckBox3" carries 3. A name
        ' that isn't found in _areaGroupBox is skipped without error, leaving that box with no
        ' Tag.
        For _classNum As Integer = 1 To 8
            Dim _checkboxName As String = "_areaCheckBox" & _classNum.ToString
            Dim _checkbox As CheckBox = Me.GetCheckBoxByName(_checkboxName, _areaGroupBox)
            If _checkbox IsNot Nothing Then
                _checkbox.Tag = _classNum
            End If
        Next

        '右側*********************************************
        ''等級チェックグループ初期化
        '************************************************
        With Me._rankGroupCheckBox
            ' The rank group is marked Exclusive and given its layout settings before items are
            ' added.
            .Exclusive = True
            .FixedColumnPitch = True
            ' Rank items are added from 8 down to 1, and each value equals its rank, so ranks 3
            ' and 2 are not offered. Only the rank 8 and rank 7 items are kept in fields; every
            ' item is also added to _inputControls.
            _saveCheckBox5_2_Class8 = .AddItem("等級８", 8)
            _saveCheckBox5_2_Class7 = .AddItem("等級７", 7)
            Me._inputControls.Add(Me._saveCheckBox5_2_Class8)
            Me._inputControls.Add(Me._saveCheckBox5_2_Class7)
            Me._inputControls.Add(.AddItem("等級６", 6))
            Me._inputControls.Add(.AddItem("等級５", 5))
            Me._inputControls.Add(.AddItem("等級４", 4))
            Me._inputControls.Add(.AddItem("等級１", 1))

            '新しい仕様に対応
            .MaxColumns = .Items.Count

            ' MaxColumns was set from Items.Count after all six items were added, so it equals 6
            ' here.
            .MaximumColumnSpan = ERIASTConstants.RankGroupComboBoxMaximumSpan
            .ItemSpace = ERIASTConstants.RankGroupComboBoxItemSpace
            ' Refresh is called after all layout properties are set, so the new settings are
            ' applied at once.
            .Refresh()
        End With

        'tagセット
        Me._descriptionPanel.Tag = Belsara.DocumentObjects.DescriptionGroupKeys.グループ1
        ' Each description control's Tag holds the DescriptionItemKeys value it stands for, and
        ' the panel's Tag holds its group key.
        Me._descriptionCheckBox1.Tag = Belsara.DocumentObjects.DescriptionItemKeys.仕上表
        Me._descriptionCheckBox2.Tag = Belsara.DocumentObjects.DescriptionItemKeys.平面図
        Me._descriptionCheckBox3.Tag = Belsara.DocumentObjects.DescriptionItemKeys.立面図
        Me._descriptionCheckBox4.Tag = Belsara.DocumentObjects.DescriptionItemKeys.矩計図
        Me._descriptionCheckBox5.Tag = Belsara.DocumentObjects.DescriptionItemKeys.設備図
        Me._descriptionCheckBox6.Tag = Belsara.DocumentObjects.DescriptionItemKeys.建具表
        Me._descriptionCheckBox7.Tag = Belsara.DocumentObjects.DescriptionItemKeys.計算書
        Me._descriptionCheckBox8.Tag = Belsara.DocumentObjects.DescriptionItemKeys.断熱範囲図
        Me._descriptionTextBox1.Tag = Belsara.DocumentObjects.DescriptionItemKeys.その他
        Me._descriptionTextBox2.Tag = Belsara.DocumentObjects.DescriptionItemKeys.その他2
        Me._descriptionTextBox3.Tag = Belsara.DocumentObjects.DescriptionItemKeys.その他3

        ' The credential pair and the three credential method boxes are kept in separate managers,
        ' so a change in one group does not involve the other.
        Me._credentialCheckManager = New CheckGroupManager
        Me._credentialCheckManager.AddItem(Me._credentialCheckBox)
        Me._credentialCheckManager.AddItem(Me._credentialPartCheckBox)

        Me._credentialCheckGroupManager = New CheckGroupManager
        Me._credentialCheckGroupManager.AddItem(Me._credentialMethodCheckBox1)
        Me._credentialCheckGroupManager.AddItem(Me._credentialMethodCheckBox2)
        Me._credentialCheckGroupManager.AddItem(Me._credentialMethodCheckBox3)

        Me._standardCheckManager = New CheckGroupManager
        Me._standardCheckManager.AddItem(Me._newStandardCheckBox1)
        Me._standardCheckManager.AddItem(Me._newStandardCheckBox2)

        Me._outerWallCheckGroupManager = New CheckGroupManager
        Me._outerWallCheckGroupManager.AddItem(Me._std1OuterWallCheckBox1)
        Me._outerWallCheckGroupManager.AddItem(Me._std1OuterWallCheckBox2)

        ' The std2 standard manager holds boxes 1 and 3 only.
        Me._std2StandardCheckGroupManager = New CheckGroupManager
        Me._std2StandardCheckGroupManager.AddItem(Me._std2StandardCheckBox1)
        Me._std2StandardCheckGroupManager.AddItem(Me._std2StandardCheckBox3)

        Me._std2Standard2CheckGroupManager = New CheckGroupManager
        Me._std2Standard2CheckGroupManager.AddItem(Me._std2Standard2CheckBox1)
        Me._std2Standard2CheckGroupManager.AddItem(Me._std2Standard2CheckBox2)

        '********************************************
        'イベント
        '********************************************
        AddHandler Me._credentialCheckManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        ' All managers share OnCheckBox_CheckedChanged, so a change in any group runs the same
        ' handler.
        AddHandler Me._credentialCheckGroupManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        AddHandler Me._standardCheckManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        ' _showPrimaryEnergyCheckBox is wired directly because it belongs to no manager.
        AddHandler Me._showPrimaryEnergyCheckBox.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        AddHandler Me._areaCheckManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        AddHandler Me._outerWallCheckGroupManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        AddHandler Me._std2StandardCheckGroupManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        AddHandler Me._std2Standard2CheckGroupManager.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        ' The rank group is wired last, after its items exist.
        AddHandler Me._rankGroupCheckBox.CheckedChanged, AddressOf OnCheckBox_CheckedChanged
        ' The help topic is registered through the root passed to this constructor, not through
        ' _root.
        root.SetHelpTopic(Me, HelpTopicIDs.一次エネルギー消費量等級)

    End Sub

End Class
