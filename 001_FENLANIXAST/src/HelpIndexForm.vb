''' <summary>
''' 操作方法の一覧。コンテナのヘルプボタンで、SetHelpIndexes が加えた項目を表示します。
''' </summary>
Public Class HelpIndexForm
    Inherits Form

    Private _list As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = "操作方法の表示"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.Size = New Size(360, 300)
        Dim closeButton As New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
        ' The Fill list goes in before the Bottom button, so the button is laid out first and the
        ' list fills only the space left.
        Me.Controls.Add(_list)
        Me.Controls.Add(closeButton)
        Me.CancelButton = closeButton
    End Sub

    ''' <summary>項目を加えます。text が空のときはトピック名を表示します。</summary>
    Public Sub AddItem(ByVal topicID As HelpTopicIDs, ByVal text As String)
        ' Items are appended in call order, with no check for duplicates.
        _list.Items.Add(If(String.IsNullOrEmpty(text), topicID.ToString(), text))
    End Sub

End Class
