''' <summary>
''' グループ登録の確認ダイアログ。登録先と住戸を示し、グループの概要を編集させる。
''' ＯＫボタンでは OkButtonClick を発生させ、そのパラメーターの Cancel が True ならダイアログを閉じない。
''' </summary>
Public Class GroupConfirmDialog
    Inherits Belsara.DialogObjects.DialogBase

    ''' <summary>
    ''' Kept as a field so that Summary can read the edited text after the dialog closes.
    ''' </summary>
    Private ReadOnly _summaryTextBox As New TextBox With {.Location = New Point(12, 205), .Width = 296}

    ''' <summary>ＯＫボタンが押された時に発生する</summary>
    Public Event OkButtonClick(ByVal sender As Object, ByVal e As GroupConfirmDialog_OkButtonClickEventArgs)

    ''' <param name="destText">登録先の表示(グループ番号など)</param>
    ''' <param name="units">登録する住戸</param>
    ''' <param name="summary">概要の初期値</param>
    Public Sub New(ByVal root As Root, ByVal destText As String, ByVal units As IEnumerable(Of DiagramRoom), ByVal summary As String)
        MyBase.New(root)
        Me.Text = "グループの登録"
        Me.ClientSize = New Size(320, 275)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.Add(New Label With {.Text = "次の住戸を " & destText & " として登録します。", .Location = New Point(12, 12), .AutoSize = True})
        ' Shows only the room numbers, in the order units is enumerated; the list is for display
        ' only.
        Dim unitListBox As New ListBox With {.Location = New Point(12, 35), .Size = New Size(296, 140)}
        For Each room As DiagramRoom In units
            unitListBox.Items.Add(room.Text)
        Next
        Me.Controls.Add(unitListBox)
        Me.Controls.Add(New Label With {.Text = "概要", .Location = New Point(12, 185), .AutoSize = True})
        _summaryTextBox.Text = summary
        Me.Controls.Add(_summaryTextBox)
        ' The OK button has no DialogResult, so a click does not close the form by itself;
        ' OkButton_Click decides.
        Dim okButton As New Button With {.Text = "OK", .Location = New Point(152, 240), .Size = New Size(75, 25)}
        Dim cancelButton As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(233, 240), .Size = New Size(75, 25)}
        AddHandler okButton.Click, AddressOf OkButton_Click
        Me.Controls.Add(okButton)
        Me.Controls.Add(cancelButton)
        ' Enter goes through the same OK click path and raises the event. Esc uses the cancel
        ' button, which closes the dialog with Cancel.
        Me.AcceptButton = okButton
        Me.CancelButton = cancelButton
    End Sub

    ''' <summary>グループの概要</summary>
    Public ReadOnly Property Summary As String
        Get
            Return _summaryTextBox.Text
        End Get
    End Property

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Each click creates new args, so Cancel starts False. A handler sets it True to keep the
        ' dialog open, and with no handler attached the dialog closes with OK.
        Dim args As New GroupConfirmDialog_OkButtonClickEventArgs
        RaiseEvent OkButtonClick(Me, args)
        ' 受け取り側の処理が終わってから Cancel を見る
        If Not args.Cancel Then Me.DialogResult = DialogResult.OK
    End Sub

End Class
