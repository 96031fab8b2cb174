' Handles the main form's button clicks, nearly all of which read or change `_root.ActiveDocument`
' and then refresh parts of the window. Menu buttons carry a command object in their `Tag`. Before
' running it, the click handler may swap that command for a related one, depending on which
' evaluation items the document has selected. The modification-design handler must keep a strict
' order: confirm with the user, revert group statuses from any earlier modification, convert the
' document, run the startup dialog, save under a new path, close, and reopen from that path. Other
' handlers show dialogs, export the document as XML, import a design document, and keep the
' information pane's panels in place on resize.
Option Strict On
Option Explicit On
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.IO


Imports Belsara
Imports Belsara.CommandObjects
Imports Belsara.DocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.ElTabelle
Imports Belsara.FixedDataObjects
Imports Belsara.Utilitys
Imports Belsara.BaseCollections
Imports ExcelCreator

Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

#Region "メンバ"

    '不足フラグ

#End Region

#Region "コントロールイベント"

    '表示メニュー
    Private Sub MenuButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmd As Belsara.CommandObjects.Command
        Dim econtrol As Button

        ' `TryCast` yields Nothing for a sender that is not a Button, so such a click does
        ' nothing.
        econtrol = TryCast(sender, Button)
        If econtrol IsNot Nothing Then
            ' String tags are skipped; any other tag is cast to `Command` further down and
            ' clicked.
            If econtrol.Tag IsNot Nothing AndAlso econtrol.Tag.GetType IsNot GetType(String) Then

                ' Runs before any tag redirection and before the command is clicked.
                MenuClickPreRoutine()
                ' A redirect overwrites the button's `Tag` for good. A later click then compares
                ' against the new command, matches none of these branches, and runs it without
                ' rechecking the selections.
                If econtrol.Tag Is _root.Commands.Unit_FireAlarm Then
                    '火災-感知警報設備
                    If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_1) = False Then
                        ' `Select Case True` takes the first case whose check is True, so the
                        ' order sets priority. For example, with 2_1 unselected, 2_2 unselected
                        ' and both 2_3 and 2_4 selected, the tag becomes `Unit_FireSafetySmoke`.
                        ' If no case matches, the tag stays `Unit_FireAlarm`.
                        Select Case True
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_2)
                                econtrol.Tag = _root.Commands.Unit_FireAlarmOther
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_3)
                                econtrol.Tag = _root.Commands.Unit_FireSafetySmoke
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_4)
                                econtrol.Tag = _root.Commands.Unit_FireEscape
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.火災2_7)
                                econtrol.Tag = _root.Commands.Unit_FireRank
                        End Select
                    End If
                ElseIf econtrol.Tag Is _root.Commands.Unit_ThermalEnergySavingRank Then
                    '温熱環境-一次エネルギー消費量
                    If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.温熱5_1) = False Then
                        ' This group has a single fallback, with no check that the item it opens
                        ' is selected.
                        econtrol.Tag = _root.Commands.Unit_ThermalPrimaryEnergyRank
                    End If
                ElseIf econtrol.Tag Is _root.Commands.Unit_AirFormaldehyde Then
                    '空気環境-ホルムアルデヒド
                    If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.空気6_1) = False Then
                        ' If neither 6_1 nor 6_2 is selected, the tag stays
                        ' `Unit_AirFormaldehyde`.
                        If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.空気6_2) = True Then
                            econtrol.Tag = _root.Commands.Unit_AirVentilation
                        End If
                    End If
                ElseIf econtrol.Tag Is _root.Commands.Unit_SoundHeavyFloor Then
                    '音環境 床
                    If _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_1) = False Then
                        ' The fallbacks are tried in the order light floor, wall, then opening;
                        ' the heavy-floor tag is kept if none is selected.
                        Select Case True
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_2)
                                '軽量床
                                econtrol.Tag = _root.Commands.Unit_SoundLightFloor
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_3)
                                '界壁
                                econtrol.Tag = _root.Commands.Unit_SoundWallAndWall
                            Case _root.ActiveDocument.CheckEvaluationItemSelected(EvaluationItemTypeKeys.音8_4)
                                '外壁開口部
                                econtrol.Tag = _root.Commands.Unit_SoundWallAndOpening
                        End Select
                    End If
                ElseIf econtrol.Tag Is _root.Commands.ConfirmResult_SelfEvaluation_Building Then
                    '確認結果_自己評価_共同
                    If _noEvaluateBuilding = True OrElse _noEvaluateUnit Then
                        ' The message is a warning only; the command below still runs after it is
                        ' dismissed. Either flag being set is enough to trigger it.
                        MessageBox.Show("設計内容説明書において" & vbCrLf &
                                      "未入力の項目がございます。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                End If
                cmd = CType(econtrol.Tag, Command)
                cmd.Click()
                ' The three refreshes run only while `_closed` is still False after the command
                ' has run.
                If _closed = False Then
                    RefreshTitle()
                    RefreshProjectInformation()
                    RefreshToolStripItems()
                End If
            End If
        End If


    End Sub


    'モードの変更
    Private Sub _modiryDesignButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _modifyDesignButton.Click
        Dim modifyFilePath As String
        Dim msg As String
        ' A document opened read-only is rejected before any file name is worked out or the
        ' document is changed.
        If _root.ActiveDocument.FileReadOnly = True Then
            msg = "読取り専用で開いた場合、変更申請は開始できません。" & vbCrLf &
                  "処理を中止します。"
            MessageBox.Show(msg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Asks for the name of the next modification file: a `ModifyCount` of 0 gives the name for
        ' modification 1.
        modifyFilePath = _root.ActiveDocument.GetModifyDesignFileName(_root.ActiveDocument.Properties.ModifyCount + 1)
        msg = ""
        msg = "変更設計申請開始の確認" & vbCrLf & vbCrLf
        msg &= "現在の物件ファイル" & vbCrLf & _root.ActiveDocument.FilePath & vbCrLf & vbCrLf
        msg &= "変更設計申請用ファイル" & vbCrLf & modifyFilePath & vbCrLf & vbCrLf
        ' No is the default button, and any answer other than Yes cancels with nothing changed.
        If MessageBox.Show(msg &
                   "現在の物件ファイルから変更設計申請用のファイルを生成し、" & vbCrLf &
                   "変更設計申請を開始します。" & vbCrLf &
                   "よろしいですか?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        ' This applies only to a document already in an earlier modification; its leftover
        ' modification state is undone first.
        If _root.ActiveDocument.Properties.ModifyCount > 0 Then
            '変更設計申請を行っていた場合

            Dim wpkeys As List(Of WorkPageKeys)
            wpkeys = New List(Of WorkPageKeys)
            ' Gathers the work pages named by rooms that have a current room and at least one
            ' modify item. The `Contains` check means each page is reset once, however many rooms
            ' list it.
            For Each room As ModifyRoom In _root.ActiveDocument.ModifyRooms
                If room.CurrentRoom IsNot Nothing AndAlso room.ModifyItems.Count > 0 Then
                    For Each item As WorkPageKeys In room.ModifyItems
                        If wpkeys.Contains(item) = False Then
                            wpkeys.Add(item)
                        End If
                    Next
                End If
            Next
            If wpkeys IsNot Nothing Then
                For Each item As WorkPageKeys In wpkeys
                    ResetGroupStatus(item)
                Next
            End If

            'すべての申請対象外住戸をクリア
            _root.ActiveDocument.ModifyRooms.Clear()
            'すべての追加変更概要要素をクリア
            _root.ActiveDocument.ApplicationChangeOutline.Clear()
            ' After the modify rooms are cleared, the evaluated-unit count is reset to the count
            ' of valid units in the diagram, stored as a string.
            _root.ActiveDocument.ApplicationBuilding.SetValue(DocumentApplicationBuildingKeys.評価対象戸数, _root.ActiveDocument.DiagramRoot.Rooms.ToValidUnitsEx().Count.ToString)
        End If

        'モードを変更設計申請にする
        _root.ActiveDocument.ConvertModifyDesignDocument()
        '変更する住戸と交付番号を指定する。中断した場合は元の物件ファイルを開き直す
        If New ModifyStartupDialog(_root).ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            ' `FilePath` still holds the original path at this point, so closing and reopening it
            ' drops the unsaved conversion and the cleared lists.
            modifyFilePath = _root.ActiveDocument.FilePath
            _root.ActiveDocument.Close()
            OpenDocument(modifyFilePath, False)
            Exit Sub
        End If
        With _root.ActiveDocument.ApplicationChangeOutline
            ' Reads the stored issue-number category as text, parses it as a `ModifyRoomRangeKeys`
            ' name or number, and stores its integer value as text in the unit-range field.
            ' `Enum.Parse` throws if the text matches neither.
            .SetValue(DocumentApplicationChangeOutlineKeys.住戸範囲区分, CInt([Enum].Parse(GetType(ModifyRoomRangeKeys), .GetValue(DocumentApplicationChangeOutlineKeys.交付番号区分))).ToString())
        End With

        '現在アクティブなドキュメントを指定したファイルパスに複製
        _root.ActiveDocument.FilePath = modifyFilePath
        _root.ActiveDocument.Save()

        'ドキュメントをクローズ
        _root.ActiveDocument.Close()

        '新規設計申請で開く
        OpenDocument(modifyFilePath, False)


    End Sub

    '項目のクリア
    Private Sub ResetGroupStatus(ByVal wpKey As WorkPageKeys)

        ' Keys not listed below leave `doc` as Nothing, and the method then does nothing.
        Dim doc As Belsara.DocumentObjects.GroupDocumentBase = Nothing
        Select Case wpKey
            Case WorkPageKeys.住戸_維持管理
                doc = _root.ActiveDocument.UnitMaintenance
            Case WorkPageKeys.住戸_温熱環境_断熱性能
                doc = _root.ActiveDocument.UnitThermalInsulation
            Case WorkPageKeys.住戸_温熱環境_一次エネ
                doc = _root.ActiveDocument.UnitThermalPrimaryEnergy
            Case WorkPageKeys.住戸_音_界壁
                doc = _root.ActiveDocument.UnitSoundWall
            Case WorkPageKeys.住戸_音_外壁開口部
                doc = _root.ActiveDocument.UnitSoundOpening
            Case WorkPageKeys.住戸_音_軽量床
                doc = _root.ActiveDocument.UnitSoundLightFloor
            Case WorkPageKeys.住戸_音_重量床
                doc = _root.ActiveDocument.UnitSoundHeavyFloor
            Case WorkPageKeys.住戸_火災_感知警報_自住戸
                doc = _root.ActiveDocument.UnitFireSensorAlarm
            Case WorkPageKeys.住戸_火災_感知警報_他住戸
                doc = _root.ActiveDocument.UnitFireSensorAlarmOther
            Case WorkPageKeys.住戸_火災_耐火等級
                doc = _root.ActiveDocument.UnitFireRank
            Case WorkPageKeys.住戸_火災_脱出対策
                doc = _root.ActiveDocument.UnitFireEscape
            Case WorkPageKeys.住戸_火災_排煙形式
                doc = _root.ActiveDocument.UnitFireSafetySmoke
            Case WorkPageKeys.住戸_火災_平面形状
                doc = _root.ActiveDocument.UnitFireSafetyShape
            Case WorkPageKeys.住戸_空気_ホルムアルデヒド
                doc = _root.ActiveDocument.UnitAirFormaldehyde
            Case WorkPageKeys.住戸_空気_換気
                doc = _root.ActiveDocument.UnitAirVentilation
            Case WorkPageKeys.住戸_光視_開口部
                doc = _root.ActiveDocument.UnitLightEnvironment
            ' Both light-environment keys map to the same group document.
            Case WorkPageKeys.住戸_光視環境
                doc = _root.ActiveDocument.UnitLightEnvironment
            Case WorkPageKeys.住戸_更新対策
                doc = _root.ActiveDocument.UnitRenewal
            Case WorkPageKeys.住戸_高齢者_共用
                doc = _root.ActiveDocument.UnitOldPersonCommon
            Case WorkPageKeys.住戸_高齢者_専用
                doc = _root.ActiveDocument.UnitOldPersonExclusive
            Case WorkPageKeys.住戸_防犯
                doc = _root.ActiveDocument.UnitSecurity
        End Select

        If doc IsNot Nothing AndAlso doc.Groups IsNot Nothing Then
            ' Groups marked as modification design are put back to new design. An exception thrown
            ' inside the loop is swallowed, so any groups after that point keep their status.
            Try
                For Each grp As Belsara.DocumentObjects.Group In doc.Groups
                    If grp.Status = GroupCreationTypeKeys.変更設計 Then
                        grp.Status = GroupCreationTypeKeys.新規設計
                    End If
                Next
            Catch ex As Exception

            End Try
        End If

    End Sub

#Region "コントロールイベント"


    '申請書類作成ボタン
    Private Sub _exportConstructionDocumentButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _exportConstructionDocumentButton.Click, _
        _exportConstructionDocumentButton2.Click
        Dim f As Belsara.DialogObjects.CreateApplicationDocumentDialog
        f = New Belsara.DialogObjects.CreateApplicationDocumentDialog(_root)
        ' The dialog's result is not acted on here; the dialog is disposed either way.
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then

        End If
        f.Dispose()

    End Sub

    '表示項目の変更
    Private Sub _modifyDisplayItemButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _modifyDisplayItemButton.Click

        Dim f As SelectDisplayItemDialog
        f = New SelectDisplayItemDialog(_root)
        ' Only OK marks the room selection as decided and refreshes button state and menu colours;
        ' cancelling leaves the document unchanged.
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _root.ActiveDocument.Properties.RoomDecided = True
            RefreshButtonState()
            RefreshMenuButtonBackColor()
        End If
        f.Dispose()

    End Sub


    '変更履歴
    Private Sub _revisionHistoryButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _revisionHistoryButton.Click

        If _root.ActiveDocument Is Nothing Then
            Exit Sub
        End If

        ' The wait cursor covers only the construction of the dialog and is restored before it is
        ' shown.
        Me.Cursor = Cursors.WaitCursor
        Dim f As RevisionHistoryDialog
        f = New RevisionHistoryDialog(_root)
        Me.Cursor = Cursors.Default

        f.ShowDialog(Me)
        f.Dispose()

        ' Button state is refreshed after the dialog closes, whatever its result.
        RefreshButtonState()
    End Sub


    Private Sub _informationPanePanel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles _informationPanePanel.Paint
        With e.Graphics
            ' This draws two one-pixel vertical lines at the right edge, in the panel's own
            ' coordinates: white at Width-1 and dark gray at Width-2.
            .DrawLine(Pens.White, _informationPanePanel.Width - 1,
                   0,
                   _informationPanePanel.Width - 1,
                   _informationPanePanel.Height)
            .DrawLine(Pens.DarkGray, _informationPanePanel.Width - 2,
                   0,
                   _informationPanePanel.Width - 2,
                   _informationPanePanel.Height)
        End With
    End Sub

    Private Sub _informationPanePanel_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles _informationPanePanel.Resize
        '機能パネルの表示位置を調整
        Dim loc As System.Drawing.Point
        loc = _functionPanel.Location
        ' Aligns the function panel's bottom with the project group box's bottom, then clamps it
        ' to stay inside the pane. Example: group box bottom 400 and panel height 120 give Y 280.
        ' If the pane is 350 high, 280 + 120 > 350, so Y becomes 230.
        loc.Y = _projectInformationGroupBox.Bottom - _functionPanel.Height
        If loc.Y + _functionPanel.Height > _informationPanePanel.Height Then
            'パネルの下にコントロールが隠れてしまうため、表示位置を修正
            loc.Y = _informationPanePanel.Height - _functionPanel.Height
        End If
        _functionPanel.Location = loc

        '設計モード選択パネルの表示位置の調整
        loc = _designModePanel.Location
        ' The request-time panel is placed exactly over the design-mode panel.
        _requestTimeSelectPanel.Location = loc
    End Sub


    '申請項目の選択
    Private Sub _menuEvaluationItemSelectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _menuEvaluationItemSelectButton.Click


    End Sub


    'XMLファイル出力
    Private Sub _outputXMLButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _root.ActiveDocument Is Nothing Then
            Exit Sub

        End If

        '申請建物用紙がすべて出力禁止の場合、XML出力は禁止
        If _root.ActiveDocument.ApplicationBuilding.GetConstructionType(False) = ConstructionTypeKeys.None Then
            MessageBox.Show("申請情報が正しく入力されていません。", Application.ProductName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        'XML出力にて[申請日]入力が無い場合、入力を求める
        If _root.ActiveDocument.Properties.ApplyDate = "" Then

            MessageBox.Show("申請日を入力してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim fileName As String
        fileName = ""
        Dim receiptNumber As String = _root.ActiveDocument.Properties.ReceiptNumber

        ' A blank or whitespace-only receipt number falls back to the subject name, which is read
        ' from `_documents.ActiveItem` rather than `_root.ActiveDocument`.
        If receiptNumber.Trim.Length = 0 Then
            '自動設定
            fileName = _documents.ActiveItem.Properties.SubjectName
        Else
            ' This builds "EA" + receipt number + mode suffix. For example, receipt "123"
            ' gives "EA123SK" for new, and "EA123HS_2" for modification with ModifyCount 2.
            ' Modification construction adds its count after "HK_" the same way. Any other mode
            ' adds no suffix.
            fileName &= "EA"        'PREFIX
            fileName &= receiptNumber
            Select Case _root.ActiveDocument.Properties.ProjectFileMode
                Case ProjectFileModeKeys.新規
                    fileName &= "SK"
                Case ProjectFileModeKeys.変更
                    fileName &= "HS_"
                    fileName &= _root.ActiveDocument.Properties.ModifyCount.ToString
                Case ProjectFileModeKeys.建設
                    fileName &= "KN"
                Case ProjectFileModeKeys.変更建設
                    fileName &= "HK_"
                    fileName &= _root.ActiveDocument.Properties.ModifyConstrunctionCount.ToString
            End Select
        End If


        With _saveFileDialog
            ' The dialog starts in the document's folder when it has a file path, otherwise in the
            ' configured current folder.
            If _root.ActiveDocument IsNot Nothing AndAlso _root.ActiveDocument.FilePath.Length > 0 Then
                .InitialDirectory = Path.GetDirectoryName(_root.ActiveDocument.FilePath)
            Else
                .InitialDirectory = _root.AppConfig.CurrentFolderPath
            End If
            .Filter = "申請用XMLファイル(*.xml)|*.xml"
            .DefaultExt = "xml"
            .AddExtension = True
            .FileName = fileName

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' An existing file at the chosen path is deleted before writing. If the delete
                ' fails, the error is shown and nothing is written.
                If File.Exists(.FileName) = True Then
                    Try
                        File.Delete(.FileName)
                    Catch ex As Exception
                        'ファイルを開けない場合にはエラーを表示し、キャンセル
                        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                End If
                ' The XML is generated from the whole `_root` state into the chosen path.
                Dim xmlfile As New OutputXmlDocument(_root)
                xmlfile.outputXmlFile(.FileName)
                xmlfile = Nothing

                fileName = Path.GetDirectoryName(.FileName)
            End If
        End With


    End Sub

    Private Sub _importDesignDocumentButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _importDesignDocumentButton.Click
        If _root.ActiveDocument Is Nothing Then
            Exit Sub
        End If
        If _root.ActiveDocument IsNot Nothing Then
            ' Imports into a document marked as evaluated are refused until that mark is removed.
            If _root.ActiveDocument.Properties.Evaluated = True Then
                MessageBox.Show("評価済みの物件データにはインポートできません。" & vbCrLf & _
                                "評価済みを解除してから再度インポートしてください。",
                                Application.ProductName,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        Dim openDialog As System.Windows.Forms.OpenFileDialog
        openDialog = New OpenFileDialog
        ' The folder is preset only when the document's file exists on disk; otherwise the
        ' dialog's default folder is used.
        If IO.File.Exists(_root.ActiveDocument.FilePath) Then
            openDialog.InitialDirectory = IO.Path.GetDirectoryName(_root.ActiveDocument.FilePath)
        End If

        If openDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The window state is refreshed with Nothing after the import, and only when a file
            ' was chosen.
            ImportDesignDocument(openDialog.FileName)

            '引数にNothingを渡す。
            RefreshMainWindowState(Nothing)
        End If
    End Sub

#End Region

#End Region



End Class
