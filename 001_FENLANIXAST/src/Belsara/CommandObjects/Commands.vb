Imports FENLANIX.AST
Imports Belsara.DocumentObjects

Namespace Global.Belsara.CommandObjects

''' <summary>
''' プログラムのコマンド一覧。各コマンドはプログラムの間ひとつのインスタンスです。
''' </summary>
Public Class Commands

    ''' <summary>
    ''' The same root is passed to every command this class creates.
    ''' </summary>
    Private _root As Root
    ''' <summary>
    ''' Cache keyed by the literal name each property passes. Two properties using the same literal
    ''' would both get the command created first.
    ''' </summary>
    Private _commands As New Dictionary(Of String, Command)
    ''' <summary>
    ''' A separate cache for page commands keyed by the page enum. The named page properties and
    ''' direct GetCommandFromWorkPageKey calls share it.
    ''' </summary>
    Private _workPageCommands As New Dictionary(Of WorkPageKeys, WorkPageCommand)

    Public Sub New(ByVal root As Root)
        _root = root
    End Sub

    ''' <summary>
    ''' The create factory runs only on the first request for a name. Later calls return the same
    ''' instance, so any ToolStrip item holding it in Tag sees one object.
    ''' </summary>
    Private Function GetCommand(ByVal name As String, ByVal create As Func(Of Command)) As Command
        If Not _commands.ContainsKey(name) Then
            _commands.Add(name, create())
        End If
        Return _commands(name)
    End Function

    ''' <summary>
    ''' 作業ページのキーからそのページを開くコマンドを取得します。
    ''' </summary>
    Public Function GetCommandFromWorkPageKey(ByVal key As WorkPageKeys) As Command
        ' Same lazy pattern as GetCommand, so a menu item and a named property asking for one key
        ' get the same WorkPageCommand.
        If Not _workPageCommands.ContainsKey(key) Then
            _workPageCommands.Add(key, New WorkPageCommand(_root, key))
        End If
        Return _workPageCommands(key)
    End Function

    ''' <summary>
    ''' Each property below passes its own name and a factory. The factory lambda runs only the
    ''' first time that property is read.
    ''' </summary>
    Public ReadOnly Property NewCom As Command
        Get
            ' Click calls OpenDocument with an empty path and True.
            Return GetCommand("NewCom", Function() New DocumentCommand(_root, DocumentCommand.Kinds.NewDocument))
        End Get
    End Property
    ''' <summary>
    ''' Shares the file-dialog branch with Open. The two differ only in the second argument passed
    ''' to OpenDocument.
    ''' </summary>
    Public ReadOnly Property BrowsNew As Command
        Get
            Return GetCommand("BrowsNew", Function() New DocumentCommand(_root, DocumentCommand.Kinds.BrowsNew))
        End Get
    End Property
    Public ReadOnly Property Open As Command
        Get
            Return GetCommand("Open", Function() New DocumentCommand(_root, DocumentCommand.Kinds.Open))
        End Get
    End Property
    ''' <summary>
    ''' Enabled only while a document is active.
    ''' </summary>
    Public ReadOnly Property Close As Command
        Get
            Return GetCommand("Close", Function() New DocumentCommand(_root, DocumentCommand.Kinds.Close))
        End Get
    End Property
    ''' <summary>
    ''' Save and SaveAs are separate instances with different Enabled rules, even though both run
    ''' SaveDocument. Save is also disabled when the active document is Evaluated.
    ''' </summary>
    Public ReadOnly Property Save As Command
        Get
            Return GetCommand("Save", Function() New DocumentCommand(_root, DocumentCommand.Kinds.Save))
        End Get
    End Property
    Public ReadOnly Property SaveAs As Command
        Get
            Return GetCommand("SaveAs", Function() New DocumentCommand(_root, DocumentCommand.Kinds.SaveAs))
        End Get
    End Property
    ''' <summary>
    ''' Always enabled; Click closes the main window.
    ''' </summary>
    Public ReadOnly Property ExitCom As Command
        Get
            Return GetCommand("ExitCom", Function() New DocumentCommand(_root, DocumentCommand.Kinds.ExitProgram))
        End Get
    End Property
    ''' <summary>
    ''' Every edit command acts on EditManager.GetActiveSheet and is disabled when there is no
    ''' active sheet. Cut shares the CanClear test with Clear.
    ''' </summary>
    Public ReadOnly Property Cut As Command
        Get
            Return GetCommand("Cut", Function() New EditCommand(_root, EditCommand.Kinds.Cut))
        End Get
    End Property
    ''' <summary>
    ''' Copy and SelectAll have no specific test, so an active sheet is enough to enable them.
    ''' </summary>
    Public ReadOnly Property Copy As Command
        Get
            Return GetCommand("Copy", Function() New EditCommand(_root, EditCommand.Kinds.Copy))
        End Get
    End Property
    Public ReadOnly Property Paste As Command
        Get
            Return GetCommand("Paste", Function() New EditCommand(_root, EditCommand.Kinds.Paste))
        End Get
    End Property
    ''' <summary>
    ''' InsertRow and InsertRowPaste are enabled by separate tests, CanInsertRow and
    ''' CanInsertRowPaste.
    ''' </summary>
    Public ReadOnly Property InsertRow As Command
        Get
            Return GetCommand("InsertRow", Function() New EditCommand(_root, EditCommand.Kinds.InsertRow))
        End Get
    End Property
    Public ReadOnly Property InsertRowPaste As Command
        Get
            Return GetCommand("InsertRowPaste", Function() New EditCommand(_root, EditCommand.Kinds.InsertRowPaste))
        End Get
    End Property
    Public ReadOnly Property Clear As Command
        Get
            Return GetCommand("Clear", Function() New EditCommand(_root, EditCommand.Kinds.Clear))
        End Get
    End Property
    Public ReadOnly Property Delete As Command
        Get
            Return GetCommand("Delete", Function() New EditCommand(_root, EditCommand.Kinds.Delete))
        End Get
    End Property
    Public ReadOnly Property EditCell As Command
        Get
            Return GetCommand("EditCell", Function() New EditCommand(_root, EditCommand.Kinds.EditCell))
        End Get
    End Property
    Public ReadOnly Property SelectAll As Command
        Get
            Return GetCommand("SelectAll", Function() New EditCommand(_root, EditCommand.Kinds.SelectAll))
        End Get
    End Property
    ''' <summary>
    ''' Information commands keep the base Enabled of True and show their dialog or message over the
    ''' active form.
    ''' </summary>
    Public ReadOnly Property Help As Command
        Get
            Return GetCommand("Help", Function() New InformationCommand(_root, InformationCommand.Kinds.Help))
        End Get
    End Property
    Public ReadOnly Property HomePage As Command
        Get
            Return GetCommand("HomePage", Function() New InformationCommand(_root, InformationCommand.Kinds.HomePage))
        End Get
    End Property
    Public ReadOnly Property UpdateHistory As Command
        Get
            Return GetCommand("UpdateHistory", Function() New InformationCommand(_root, InformationCommand.Kinds.UpdateHistory))
        End Get
    End Property
    Public ReadOnly Property About As Command
        Get
            Return GetCommand("About", Function() New InformationCommand(_root, InformationCommand.Kinds.About))
        End Get
    End Property
    Public ReadOnly Property OptionCom As Command
        Get
            Return GetCommand("OptionCom", Function() New InformationCommand(_root, InformationCommand.Kinds.OptionCom))
        End Get
    End Property
    ''' <summary>
    ''' A single shared PrintCommand, enabled only while a document is active.
    ''' </summary>
    Public ReadOnly Property Print As Command
        Get
            Return GetCommand("Print", Function() New PrintCommand(_root))
        End Get
    End Property
    ''' <summary>
    ''' 申請区分（変更の概要）のページ。メインメニューの申請書ボタンの初めのコマンドで、新規・建設では
    ''' RefreshButtonState が Application_Summary に替えます。
    ''' </summary>
    Public ReadOnly Property Application_Division As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.申請書_変更概要)
        End Get
    End Property
    ''' <summary>
    ''' GetCommandFromWorkPageKey called with this same key returns this very instance.
    ''' </summary>
    Public ReadOnly Property Application_Summary As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.申請書_申請者等の概要)
        End Get
    End Property
    ''' <summary>
    ''' Each page property from here maps one WorkPageKeys value to a cached WorkPageCommand.
    ''' GetCommandFromWorkPageKey accepts any key, so these properties are only named shortcuts.
    ''' </summary>
    Public ReadOnly Property UnitDiagram As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸構成図)
        End Get
    End Property
    Public ReadOnly Property Building_Struct As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住棟_構造)
        End Get
    End Property
    ''' <summary>
    ''' Uses the 住棟_火災_耐火等級 key, which is distinct from the 住戸_火災_耐火等級 key of Unit_FireRank, so the
    ''' two are separate commands.
    ''' </summary>
    Public ReadOnly Property Building_Fire As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住棟_火災_耐火等級)
        End Get
    End Property
    Public ReadOnly Property Building_Deteriotation As Command
        Get
            ' Uses 住棟_劣化の軽減, a different key and command from 長期_劣化の軽減 used by
            ' LongTerm_Deterioration.
            Return GetCommandFromWorkPageKey(WorkPageKeys.住棟_劣化の軽減)
        End Get
    End Property
    Public ReadOnly Property Building_Maintenance As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住棟_維持管理)
        End Get
    End Property
    Public ReadOnly Property Building_Renewal As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住棟_更新対策)
        End Get
    End Property
    Public ReadOnly Property Unit_FireAlarm As Command
        Get
            ' Unit_FireAlarm and Unit_FireAlarmOther map to the 自住戸 and 他住戸 keys respectively.
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_火災_感知警報_自住戸)
        End Get
    End Property
    Public ReadOnly Property Unit_FireAlarmOther As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_火災_感知警報_他住戸)
        End Get
    End Property
    Public ReadOnly Property Unit_FireSafetySmoke As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_火災_排煙形式)
        End Get
    End Property
    Public ReadOnly Property Unit_FireEscape As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_火災_脱出対策)
        End Get
    End Property
    Public ReadOnly Property Unit_FireRank As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_火災_耐火等級)
        End Get
    End Property
    Public ReadOnly Property Unit_Maintenance As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_維持管理)
        End Get
    End Property
    Public ReadOnly Property Unit_Renewal As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_更新対策)
        End Get
    End Property
    Public ReadOnly Property Unit_ThermalEnergySavingRank As Command
        Get
            ' The two thermal properties map to separate keys, 断熱性能 and 一次エネ.
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_温熱環境_断熱性能)
        End Get
    End Property
    Public ReadOnly Property Unit_ThermalPrimaryEnergyRank As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_温熱環境_一次エネ)
        End Get
    End Property
    Public ReadOnly Property Unit_AirFormaldehyde As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_空気_ホルムアルデヒド)
        End Get
    End Property
    Public ReadOnly Property Unit_AirVentilation As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_空気_換気)
        End Get
    End Property
    Public ReadOnly Property Unit_LightEnvironment As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_光視環境)
        End Get
    End Property
    Public ReadOnly Property Unit_OldPersonExclusive As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_高齢者_専用)
        End Get
    End Property
    Public ReadOnly Property Unit_OldPersonCommon As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_高齢者_共用)
        End Get
    End Property
    Public ReadOnly Property Unit_Security As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_防犯)
        End Get
    End Property
    Public ReadOnly Property Unit_SoundHeavyFloor As Command
        Get
            ' Each of the four sound properties maps to its own key: 重量床, 軽量床, 界壁 and 外壁開口部.
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_音_重量床)
        End Get
    End Property
    Public ReadOnly Property Unit_SoundLightFloor As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_音_軽量床)
        End Get
    End Property
    Public ReadOnly Property Unit_SoundWallAndWall As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_音_界壁)
        End Get
    End Property
    Public ReadOnly Property Unit_SoundWallAndOpening As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.住戸_音_外壁開口部)
        End Get
    End Property
    Public ReadOnly Property ConfirmResult_SelfEvaluation_Building As Command
        Get
            ' Maps to the 結果確認 key.
            Return GetCommandFromWorkPageKey(WorkPageKeys.結果確認)
        End Get
    End Property
    Public ReadOnly Property Application_Liquefaction As Command
        Get
            ' The order of these properties doesn't matter, because each command is created lazily
            ' on first read.
            Return GetCommandFromWorkPageKey(WorkPageKeys.申請書_液状化)
        End Get
    End Property
    Public ReadOnly Property LongTerm_Deterioration As Command
        Get
            Return GetCommandFromWorkPageKey(WorkPageKeys.長期_劣化の軽減)
        End Get
    End Property

End Class

End Namespace
