Imports Belsara.DocumentObjects

''' <summary>
''' 変更したグループの変更理由を入力するダイアログ。理由(GroupModifyReasonKeys)とその他の文字列を返す。
''' </summary>
Public Class GroupModifyReasonDialog
    Inherits Belsara.DialogObjects.DialogBase

    ''' <summary>
    ''' DropDownList prevents free typing, so the selection is always one of the added items.
    ''' </summary>
    Private ReadOnly _reasonComboBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 15), .Width = 250}
    Private ReadOnly _otherTextBox As New TextBox With {.Location = New Point(90, 45), .Width = 250}

    Public Sub New()
        MyBase.New()
        Me.Text = "変更理由の入力"
        Me.ClientSize = New Size(360, 115)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.Add(New Label With {.Text = "変更理由", .Location = New Point(12, 18), .AutoSize = True})
        Me.Controls.Add(New Label With {.Text = "その他", .Location = New Point(12, 48), .AutoSize = True})
        Me.Controls.Add(_reasonComboBox)
        Me.Controls.Add(_otherTextBox)
        ' None は「選択なし」として先頭に置く
        _reasonComboBox.Items.Add("")
        ' Enum values are added as boxed objects, so the list shows their names and ModifyReason
        ' can type-test the selected item.
        For Each key As GroupModifyReasonKeys In [Enum].GetValues(GetType(GroupModifyReasonKeys))
            If key <> GroupModifyReasonKeys.None Then _reasonComboBox.Items.Add(key)
        Next
        ' Disabled when the enum has no member besides None, which leaves only the blank entry.
        _reasonComboBox.Enabled = (_reasonComboBox.Items.Count > 1)
        ' Both buttons carry a DialogResult, so either one closes the form without a click
        ' handler.
        Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(184, 80), .Size = New Size(75, 25)}
        Dim cancelButton As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(265, 80), .Size = New Size(75, 25)}
        Me.Controls.Add(okButton)
        Me.Controls.Add(cancelButton)
        Me.AcceptButton = okButton
        Me.CancelButton = cancelButton
    End Sub

    ''' <summary>選択された変更理由(選択なしは None)</summary>
    Public Property ModifyReason As GroupModifyReasonKeys
        Get
            ' The blank string entry, or no selection at all, fails the type test and maps to
            ' None.
            Return If(TypeOf _reasonComboBox.SelectedItem Is GroupModifyReasonKeys, CType(_reasonComboBox.SelectedItem, GroupModifyReasonKeys), GroupModifyReasonKeys.None)
        End Get
        Set(value As GroupModifyReasonKeys)
            ' IndexOf returns -1 for None or any value not listed, and Math.Max turns that into 0,
            ' the blank entry. For example, setting None selects index 0.
            _reasonComboBox.SelectedIndex = Math.Max(0, _reasonComboBox.Items.IndexOf(value))
        End Set
    End Property

    ''' <summary>その他の変更理由</summary>
    Public Property OtherText As String
        Get
            Return _otherTextBox.Text
        End Get
        Set(value As String)
            _otherTextBox.Text = value
        End Set
    End Property

End Class
