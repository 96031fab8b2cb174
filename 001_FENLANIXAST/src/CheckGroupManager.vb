''' <summary>
''' 複数のチェックボックスを１つのグループとして扱う。チェックできるのはグループ内で１つだけで、
''' どれもチェックしない状態にもできる。
''' </summary>
Public Class CheckGroupManager

    Private ReadOnly _items As New List(Of CheckBox)
    ''' <summary>他の項目のチェックを外している間の変更を無視するフラグ</summary>
    Private _changing As Boolean = False

    ''' <summary>グループ内のチェック状態が変わった時に１回発生する</summary>
    Public Event CheckedChanged As EventHandler

    ''' <summary>チェックボックスをグループに加える</summary>
    Public Sub AddItem(ByVal item As CheckBox)
        _items.Add(item)
        AddHandler item.CheckedChanged, AddressOf Item_CheckedChanged
    End Sub

    ''' <summary>チェックされているチェックボックス(無い場合は Nothing)</summary>
    Public ReadOnly Property CheckedItem As CheckBox
        Get
            Return _items.FirstOrDefault(Function(item) item.Checked)
        End Get
    End Property

    Private Sub Item_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The flag is set while the other items are being unchecked, so their handler calls return
        ' at once and the event fires once per change.
        If _changing Then Return
        _changing = True
        Try
            ' Only a newly checked item clears the others. Unchecking leaves the group with
            ' nothing checked, which is allowed.
            If DirectCast(sender, CheckBox).Checked Then
                For Each item As CheckBox In _items
                    If item IsNot sender Then item.Checked = False
                Next
            End If
        Finally
            ' Cleared in Finally, so an exception while unchecking cannot block every later
            ' change.
            _changing = False
        End Try
        ' Raised after the flag is cleared, for unchecks as well as checks.
        RaiseEvent CheckedChanged(Me, EventArgs.Empty)
    End Sub

End Class
