Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects

Partial Public Class MainWindow

    ''' <summary>
    ''' 物件ファイルを開くか（isNew = False）、新しい物件を作ります（isNew = True。filePath があれば、そのファイルの
    ''' データで名前のない物件を作ります：参照して新規作成）。いまの物件は変更の保存を確認してから閉じます。
    ''' ファイルを開けなかったときはそのことを表示して新しい物件にし、False を返します。
    ''' </summary>
    Public Function OpenDocument(ByVal filePath As String, ByVal isNew As Boolean) As Boolean
        ' CloseDocument runs first, so the current document's save prompt, unlock and close all
        ' finish before a second document is added; a Cancel, or a save that leaves changes
        ' unsaved, returns False with nothing else changed.
        If Not CloseDocument() Then
            Return False
        End If

        ' The added document starts blank, and with an empty filePath it stays a blank new
        ' document, which is how OpenDocument("", True) makes a new project.
        Dim doc As Document = _documents.Add()
        Dim result As Boolean = True
        ' filePath must not be Nothing, because Length is read on it directly; pass an empty
        ' string when there is no file.
        If filePath.Length > 0 Then
            Try
                doc.Open(filePath)
                ' For a copy as new, the file is opened only to take its data; the lock is
                ' released and the path cleared so the new document no longer refers to the source
                ' file.
                If isNew Then
                    doc.UnLockDocumentFile()
                    doc.FilePath = ""
                    '設計のデータだけを引き継ぎ、申請の状態は新しい物件と同じにします。
                    With doc.Properties
                        .ProjectFileMode = ProjectFileModeKeys.新規
                        .Evaluated = False
                        .ReceiptNumber = ""
                        .ReceiptDate = Nothing
                        .ApplyDate = ""
                        .CheckCount = 0
                        .ModifyCount = 0
                        .ModifyConstrunctionCount = 0
                        .RoomDecided = False
                        .SubmissionCode = ""
                    End With
                    ' Change rooms, the backup diagram and revision histories belong to the source
                    ' project's application, so they are emptied along with the properties above.
                    doc.ModifyRooms.Clear()
                    doc.BackupDiagramRoot.Clear()
                    doc.RevisionHistories.Clear()
                Else
                    ' Only a real open updates the current folder and the recent-file list; a copy
                    ' as new touches neither.
                    _root.AppConfig.CurrentFolderPath = IO.Path.GetDirectoryName(filePath)
                    _documents.AddFileAccessHistry(filePath)
                End If
            Catch ex As Exception
                MessageBox.Show("物件ファイルを開けませんでした。新しい物件を作成します。" & vbCrLf & filePath & vbCrLf & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The partly loaded document is closed without saving and replaced by a fresh
                ' blank one, so a failed open still leaves a usable new document, and the caller
                ' sees False.
                doc.Close(False)
                doc = _documents.Add()
                result = False
            End Try
        End If
        ' Activation comes last, so whichever document survives, loaded or fallback, is the one
        ' made active.
        _documents.ActiveItem = doc
        Return result
    End Function

    ''' <summary>
    ''' アクティブな物件を、変更の保存を確認してから閉じます。キャンセルしたときは False。
    ''' </summary>
    Public Function CloseDocument() As Boolean
        ' Nothing is closed when the user cancels or when the save did not clear Modified.
        If Not DocumentCloseValidation() Then
            Return False
        End If
        ' With no active document there is nothing to unlock or close, and the result is still
        ' True.
        If _documents.ActiveItem IsNot Nothing Then
            ' The file lock is released before Close, the same order FormClosing uses.
            _documents.ActiveItem.UnLockDocumentFile()
            _documents.ActiveItem.Close(False)
            _documents.ActiveItem = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' 物件を閉じてよいか。保存していない変更があれば保存するか尋ね、「はい」なら保存します。
    ''' キャンセルしたとき、保存しなかったときは False。評価済みの物件は保存しないので尋ねません。
    ''' </summary>
    Private Function DocumentCloseValidation() As Boolean
        Dim doc As Document = _documents.ActiveItem
        ' The active page is stored first so that Modified is read after the page's state has gone
        ' into the document.
        If doc IsNot Nothing Then doc.WorkPages.StorePage()
        ' No prompt is shown when there is no document, no change, or an evaluated document; each
        ' of these allows the close.
        If doc Is Nothing OrElse Not doc.Modified OrElse doc.Properties.Evaluated Then
            Return True
        End If
        Select Case MessageBox.Show(doc.Text & " への変更を保存しますか?", Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                ' The save goes through the Save command; if it is cancelled or fails, Modified
                ' stays True, the result is False and the close stops.
                _root.Commands.Save.Click()
                Return Not doc.Modified
            Case DialogResult.No
                Return True
            ' Cancel, including closing the box with its close button, stops the close.
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' 変更モードのボタン状態。変更住戸(ModifyRooms)と変更表示事項(ModifyItems)から各メニューを有効にし、
    ''' 住戸のボタンには変更する最初のページのコマンドを設定する。ステータス表示もここで行う。
    ''' </summary>
    Private Sub RefreshModifyModeButtonState()
        ' An active document is required here; doc is used without a Nothing check.
        Dim doc As Document = Me._root.ActiveDocument
        Dim rooms As ModifyRoomCollection = doc.ModifyRooms
        Dim evaluated As Boolean = doc.Properties.Evaluated
        ' Each button has a sibling label whose Name is the button's Name with "Button" replaced
        ' by "Label", for example _menuDiagramButton and _menuDiagramLabel, and both are enabled
        ' or disabled together.
        Dim setEnabled = Sub(button As Button, enabled As Boolean)
                             button.Enabled = enabled
                             button.Parent.Controls(button.Name.Replace("Button", "Label")).Enabled = enabled
                         End Sub

        ' The Tag is set again on every refresh, so this button always runs Application_Division
        ' in change mode.
        Me._menuApplicationButton.Tag = Me._root.Commands.Application_Division
        setEnabled(Me._menuApplicationButton, True)
        ' The diagram and display item buttons need at least one change room.
        setEnabled(Me._menuDiagramButton, rooms.Count > 0)
        setEnabled(Me._modifyDisplayItemButton, rooms.Count > 0)
        setEnabled(Me._menuConfirmResultButton, doc.Properties.RoomDecided)

        ' 住棟: 変更表示事項に含まれるもの(火災は 2-5 か 2-6 の選択も要る)
        setEnabled(Me._menuBuildingStructureButton, rooms.Contains(AssessItemKeys.構造の安定, True))
        setEnabled(Me._menuBuildingFireButton, rooms.Contains(AssessItemKeys.火災時の安全, True) AndAlso
                   (doc.EvaluationItemSelectedStates(EvaluationItemTypeKeys.火災2_5).Selected OrElse doc.EvaluationItemSelectedStates(EvaluationItemTypeKeys.火災2_6).Selected))
        setEnabled(Me._menuBuildingDeterirationButton, rooms.Contains(AssessItemKeys.劣化の軽減, True))
        setEnabled(Me._menuBuildingMaintenanceButton, rooms.Contains(AssessItemKeys.維持管理, True))
        setEnabled(Me._menuBuildingUpdateButton, rooms.Contains(AssessItemKeys.更新対策, True))

        ' 住戸: 変更する最初のページがあり、評価項目が選択されているもの
        Dim units As New List(Of Tuple(Of Button, AssessItemKeys, EvaluationItemTypeKeys()))
        ' Each tuple holds a unit button, its assessment item, and the evaluation item types
        ' passed to CheckEvaluationItemSelected; an empty array skips that selection check.
        units.Add(Tuple.Create(Me._menuUnitFireButton, AssessItemKeys.火災時の安全, {EvaluationItemTypeKeys.火災2_1, EvaluationItemTypeKeys.火災2_2, EvaluationItemTypeKeys.火災2_3, EvaluationItemTypeKeys.火災2_4, EvaluationItemTypeKeys.火災2_7}))
        units.Add(Tuple.Create(Me._menuUnitMaintenanceButton, AssessItemKeys.維持管理, New EvaluationItemTypeKeys() {}))
        units.Add(Tuple.Create(Me._menuUnitRenewalButton, AssessItemKeys.更新対策, {EvaluationItemTypeKeys.維持4_4}))
        units.Add(Tuple.Create(Me._menuUnitThermalButton, AssessItemKeys.温熱環境, New EvaluationItemTypeKeys() {}))
        units.Add(Tuple.Create(Me._menuUnitAirButton, AssessItemKeys.空気環境, {EvaluationItemTypeKeys.空気6_1, EvaluationItemTypeKeys.空気6_2}))
        units.Add(Tuple.Create(Me._menuUnitLightButton, AssessItemKeys.光視環境, {EvaluationItemTypeKeys.光視7_1}))
        units.Add(Tuple.Create(Me._menuUnitOldPersonExclusiveButton, AssessItemKeys.高齢者_専用, {EvaluationItemTypeKeys.高齢9_1}))
        units.Add(Tuple.Create(Me._menuUnitOldPersonCommonButton, AssessItemKeys.高齢者_共用, {EvaluationItemTypeKeys.高齢9_2}))
        units.Add(Tuple.Create(Me._menuUnitSecurityButton, AssessItemKeys.防犯, {EvaluationItemTypeKeys.防犯10_1}))
        units.Add(Tuple.Create(Me._menuUnitSoundButton, AssessItemKeys.音環境, {EvaluationItemTypeKeys.音8_1, EvaluationItemTypeKeys.音8_2, EvaluationItemTypeKeys.音8_3, EvaluationItemTypeKeys.音8_4}))
        For Each unit As Tuple(Of Button, AssessItemKeys, EvaluationItemTypeKeys()) In units
            ' Nothing here means no valid page to change for that item, which disables the button.
            Dim command As WorkPageCommand = rooms.GetFirstValidWorkPageCommand(unit.Item2)
            Dim enabled As Boolean = command IsNot Nothing AndAlso (unit.Item3.Length = 0 OrElse doc.CheckEvaluationItemSelected(unit.Item3.ToList()))
            ' The Tag is replaced only when enabled, so a disabled button keeps whatever command
            ' it held before.
            If enabled Then unit.Item1.Tag = command
            setEnabled(unit.Item1, enabled)
        Next

        ' 液状化と長期使用構造等は新規と同じ条件
        Dim unitInputted As Boolean = doc.IsApplicationInputted AndAlso doc.DiagramRoot.Rooms.Count > 0
        ' Both buttons need the application inputted and at least one room in the diagram; long
        ' term also needs a TimingOfApplication of After220401 or later.
        setEnabled(Me._menuLiquefactionButton, unitInputted AndAlso doc.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.地盤の液状化に関する情報提供))
        setEnabled(Me._menuLongTermButton, unitInputted AndAlso doc.Properties.TimingOfApplication >= TimingOfApplicationKeys.After220401 AndAlso
                   doc.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否))

        ' Every control in the project information group is enabled, whatever the document state.
        For Each control As Control In Me._projectInformationGroupBox.Controls
            control.Enabled = True
        Next
        ' Both buttons need at least one revision history entry.
        Me._revisionHistoryButton.Enabled = doc.RevisionHistories.Count > 0
        Me._evaluatedButton.Enabled = doc.RevisionHistories.Count > 0

        Me._evaluatedPictureBox.Visible = True
        Me._evaluatedPictureBox.BackgroundImage = If(evaluated, My.Resources.評価済み, My.Resources.汎用フレーム)
        Me._projectStateLabel.Text = If(evaluated, "", Me.GetProjectStateText())
        ' The picture and the state label are enabled once the project is evaluated or has a
        ' receipt number; ReceiptNumber must not be Nothing.
        Me._evaluatedPictureBox.Enabled = evaluated OrElse doc.Properties.ReceiptNumber.Length > 0
        Me._projectStateLabel.Enabled = Me._evaluatedPictureBox.Enabled
        Me._evaluatedToolStripLabel.Visible = evaluated

        ' 評価前は設計評価データの取り込み、評価後は次の変更設計申請と建設申請書類の出力
        Me._modifyDisplayItemButton.Visible = True
        Me._modifyDisplayItemLabel.Visible = True
        Me._importDesignDocumentButton.Visible = Not evaluated
        Me._modifyDesignButton.Visible = evaluated
        Me._exportConstructionDocumentButton.Visible = evaluated
        Me._startConstructionButton.Visible = False
        Me._constructionModePanel.Visible = False

        ' The first match wins: RoomDecided first, then change rooms present, then the default
        ' prompt.
        If doc.Properties.RoomDecided Then
            Me.StatusLabel.Text = "設計内容の変更が終了したら申請ファイルの作成を行ってください。"
        ElseIf rooms.Count > 0 Then
            Me.StatusLabel.Text = "住戸構成図の変更(任意)、および変更する表示事項を選択してください。"
        Else
            Me.StatusLabel.Text = "処理を選択してください。"
        End If
        Me._informationPanePanel.Refresh()
    End Sub

    ''' <summary>
    ''' ファイルメニューの二つの区切りの間に、最近使ったファイルを並べます。クリックするとそのファイルを開きます。
    ''' </summary>
    Private Sub RefreshDocumentFileAccessHistrys()
        Dim items As ToolStripItemCollection = filesMenuItem.DropDownItems
        ' Items strictly between the two separators are removed one at a time until the separators
        ' are adjacent; with the start at index 3 and the end at index 7, three items are removed.
        Do While items.IndexOf(accessHistryEndSeparator) - items.IndexOf(accessHistryStartSeparator) > 1
            items.RemoveAt(items.IndexOf(accessHistryStartSeparator) + 1)
        Loop
        Dim histrys As List(Of String) = _documents.FileAccessHistrys
        For i As Integer = 0 To histrys.Count - 1
            ' The leading ampersand makes the number the access key, so the first entry shows as
            ' "1 path" and can be chosen with the 1 key.
            Dim item As New ToolStripMenuItem("&" & (i + 1) & " " & histrys(i))
            ' The Tag keeps the bare path that the click handler opens.
            item.Tag = histrys(i)
            AddHandler item.Click, AddressOf fileAccessHistryMenuItem_Click
            ' Inserting just before the end separator each time keeps the list in history order.
            items.Insert(items.IndexOf(accessHistryEndSeparator), item)
        Next
        ' The end separator is hidden when there is no history, so two separators do not appear
        ' side by side.
        accessHistryEndSeparator.Visible = histrys.Count > 0
    End Sub

    Private Sub fileAccessHistryMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Recent files open as existing files, not as copies; a failed open shows its message and
        ' leaves a blank new document.
        OpenDocument(CStr(DirectCast(sender, ToolStripItem).Tag), False)
    End Sub

    ''' <summary>
    ''' 追加されただけの物件はまだアクティブではないので、表示は ActiveItemChanged で更新します。
    ''' </summary>
    Private Sub documents_ItemAdded(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub documents_FileAccessHistryChanged(ByVal sender As Object, ByVal e As EventArgs)
        RefreshDocumentFileAccessHistrys()
    End Sub

    ''' <summary>
    ''' アクティブな物件が替わったら、メインメニューの表示をその物件に合わせます。
    ''' </summary>
    Private Sub documents_ActiveItemChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' These refreshes all read the new active document, which may be Nothing after a close.
        RefreshTitle()
        RefreshProjectInformation()
        RefreshMainWindowState()
        RefreshMenuButtonBackColor()
        RefreshToolStripItems()
    End Sub

    ''' <summary>
    ''' Holds one character per tool strip item, "1" when its Tag is an enabled Command; it starts
    ''' as Nothing, so the first idle check always refreshes.
    ''' </summary>
    Private _toolStripItemStates As String

    ''' <summary>
    ''' 編集コマンドはアクティブなページのシートの選択とフォーカスで実行できるかが変わるので、入力の合間に
    ''' コマンドの状態を確かめ、変わっていればツールバーとメニューを更新します。
    ''' </summary>
    Private Sub MainWindow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Application.Idle is shared by the whole application, so the handler unhooks itself once
        ' the window is closed or disposed.
        AddHandler Application.Idle, AddressOf application_Idle
    End Sub

    Private Sub application_Idle(ByVal sender As Object, ByVal e As EventArgs)
        If _closed OrElse Me.IsDisposed Then
            RemoveHandler Application.Idle, AddressOf application_Idle
            Return
        End If
        ' For example, three items with only the second one's command enabled give "010".
        Dim states As String = String.Concat(toolStripItems.Select(Function(item) If(TypeOf item.Tag Is Belsara.CommandObjects.Command AndAlso DirectCast(item.Tag, Belsara.CommandObjects.Command).Enabled, "1", "0")))
        ' Tool strip items are refreshed only when some command's enabled state has changed since
        ' the last idle check.
        If states <> _toolStripItemStates Then
            _toolStripItemStates = states
            RefreshToolStripItems()
        End If
    End Sub

    ''' <summary>
    ''' These values tell MonitorFromPoint what to return when the point lies on no monitor; Shown
    ''' uses MONITOR_DEFAULTTONEAREST.
    ''' </summary>
    Public Enum MonitorFlags
        MONITOR_DEFAULTTONULL = 0
        MONITOR_DEFAULTTOPRIMARY = 1
        MONITOR_DEFAULTTONEAREST = 2
    End Enum

End Class
