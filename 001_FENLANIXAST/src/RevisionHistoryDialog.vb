Imports Belsara.DocumentObjects

''' <summary>
''' [ダイアログオブジェクト] - 修正履歴ダイアログ。アクティブな物件の修正履歴を古い順に一覧表示する。
''' </summary>
Public Class RevisionHistoryDialog
    Inherits Belsara.DialogObjects.DialogBase

    Private ReadOnly _historyListView As New ListView()

    Public Sub New(ByVal root As Root)
        MyBase.New(root)

        Me.Name = "RevisionHistoryDialog"
        Me.Text = "修正履歴"
        Me.ClientSize = New Size(360, 260)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent

        Me._historyListView.View = View.Details
        Me._historyListView.FullRowSelect = True
        Me._historyListView.Dock = DockStyle.Fill
        Me._historyListView.Columns.Add("No.", 40)
        Me._historyListView.Columns.Add("種別", 140)
        Me._historyListView.Columns.Add("日時", 150)
        ' The history is read once while the dialog is being built, so the list does not follow
        ' later changes. The rows are numbered from 1 in collection order.
        Dim histories As RevisionHistoryCollection = root.ActiveDocument.RevisionHistories
        For i As Integer = 0 To histories.Count - 1
            ' The invariant culture keeps the date format the same on every system locale.
            Me._historyListView.Items.Add(New ListViewItem(New String() {(i + 1).ToString(), histories.ItemAt(i).Type.ToString(), histories.ItemAt(i).DateProperty.ToString("yyyy/MM/dd HH:mm", Globalization.CultureInfo.InvariantCulture)}))
        Next

        Dim closeButton As New Button() With {.Text = "閉じる", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom, .Height = 28}
        ' The fill-docked list is added before the bottom-docked button, so the list takes only
        ' the space the button leaves.
        Me.Controls.Add(Me._historyListView)
        Me.Controls.Add(closeButton)
        ' Setting this makes Esc close the dialog with a Cancel result, the same as the button.
        Me.CancelButton = closeButton

        InitializeForm()
        ' GetHelpTopic finds this topic for any control inside the dialog that has no topic of its
        ' own.
        root.SetHelpTopic(Me, HelpTopicIDs.修正履歴)
    End Sub

End Class
