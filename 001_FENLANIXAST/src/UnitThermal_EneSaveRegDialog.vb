Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects

''' <summary>
''' 地域選択: 建築物の所在地(都道府県)から、選択できる省エネルギー基準の地域区分を一覧にして選ばせるダイアログ
''' </summary>
Public Class UnitThermal_EneSaveRegDialog
    Inherits Belsara.DialogObjects.DialogBase

    ''' <summary>
    ''' Lists the energy-saving region numbers that the fixed region sheet assigns to the building's
    ''' prefecture, and lets the user pick one. The constructor reads the prefecture from the active
    ''' document, scans the sheet and fills the list box with the matching regions as enum values.
    ''' The OK button is enabled once an item is selected, and the caller reads the choice through
    ''' GetKey after the dialog closes.
    ''' </summary>
    Private ReadOnly _regionListBox As New ListBox With {.Location = New Point(12, 40), .Size = New Size(250, 124)}
    ''' <summary>
    ''' Starts disabled; the SelectedIndexChanged handler added at the end of the constructor turns
    ''' it on when the list has a selected item.
    ''' </summary>
    Private ReadOnly _okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(106, 175), .Size = New Size(75, 25), .Enabled = False}

    Public Sub New(ByVal root As Root)
        MyBase.New(root)
        Me.Text = "地域選択"
        Me.ClientSize = New Size(275, 210)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Dim building As DocumentApplicationBuilding = root.ActiveDocument.ApplicationBuilding
        Dim prefecture As String = building.GetValue(DocumentApplicationBuildingKeys.地名都道府県)
        Me.Controls.Add(New Label With {.Text = "建築物の所在地: " & prefecture & building.GetValue(DocumentApplicationBuildingKeys.地名市区郡), .Location = New Point(12, 15), .AutoSize = True})
        Me.Controls.Add(_regionListBox)
        Dim cancelButton As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(187, 175), .Size = New Size(75, 25)}
        Me.Controls.Add(_okButton)
        Me.Controls.Add(cancelButton)
        Me.AcceptButton = _okButton
        Me.CancelButton = cancelButton

        ' 地域区分表のうち、所在地の都道府県の行の地域区分を番号順に並べる
        Dim regions As New SortedSet(Of Integer)
        Using storage As New FixedDataStorage
            With storage.EnergySavingRegionSheet
                For row As Integer = 0 To .MaxRows - 1
                    ' Column 2 holds the prefecture name and column 1 the region number. A region
                    ' that appears on several rows is listed once, and the set keeps ascending
                    ' order, so rows with 5, 4, 5 list as 4, 5; no matching row leaves the list
                    ' empty.
                    If .Item(2, row).Text = prefecture Then regions.Add(CInt(.Item(1, row).Value))
                Next
            End With
        End Using
        For Each region As Integer In regions
            ' Items are stored as enum values, so the list shows the enum name and GetKey can cast
            ' SelectedItem straight back.
            _regionListBox.Items.Add(CType(region, EnergySavingRegionType.Keys))
        Next
        AddHandler _regionListBox.SelectedIndexChanged, Sub(sender, e) _okButton.Enabled = (_regionListBox.SelectedItem IsNot Nothing)
    End Sub

    ''' <summary>選ばれた地域区分</summary>
    Public ReadOnly Property GetKey As EnergySavingRegionType.Keys
        Get
            ' Gives Keys.None when no row is selected, for example when the list is empty.
            Return If(_regionListBox.SelectedItem Is Nothing, EnergySavingRegionType.Keys.None, CType(_regionListBox.SelectedItem, EnergySavingRegionType.Keys))
        End Get
    End Property

End Class
