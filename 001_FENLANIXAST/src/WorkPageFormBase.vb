Imports Belsara.DocumentObjects

''' <summary>
''' 作業ページの基底クラス。ページはコンテナの中に枠なしで表示され、WorkPageCollection が
''' 表示のたびに RefreshPage を、離れるときに StorePage と WorkPageClosing を呼びます。
''' フォームのないページは、このクラスの白紙のページとして開きます。
''' </summary>
Public Class WorkPageFormBase
    Inherits WorkPage

    Protected Const ControlMargin As Integer = 6
    Protected Const FormMarginLeft As Integer = 12
    Protected Const ImageButtonWidth As Integer = 100
    Protected Const ImageButtonHeight As Integer = 28

    ''' <summary>
    ''' Filled by the two-argument constructor; the designer constructor leaves them Nothing.
    ''' </summary>
    Protected _root As Root
    Protected _document As Document
    Protected _displayItemKey As WorkPageKeys
    ''' <summary>
    ''' Derived pages fill this list; ResetPage clears only the controls listed here.
    ''' </summary>
    Protected _inputControls As New List(Of Control)
    ''' <summary>
    ''' WithEvents lets derived pages handle this label's and panel's events with Handles clauses.
    ''' </summary>
    Protected WithEvents _titleLabel As Label
    Protected WithEvents _baseWorkAreaPanel As Panel

    ''' <summary>
    ''' Exposed through PageResetting so code that reacts to value changes can tell a reset from
    ''' user input.
    ''' </summary>
    Private _pageResetting As Boolean = False

    ''' <summary>デザイナ用</summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        _root = root
        ' The page keeps the document that is active at construction, even if root.ActiveDocument
        ' later changes.
        _document = root.ActiveDocument
        InitializeControlDesignSettings(Me)
    End Sub

    ''' <summary>初期化中はレイアウトの調整を行いません。</summary>
    Protected Property Initializing As Boolean

    ''' <summary>ページの入力エリア</summary>
    Protected Property DocumentWorkArea As Control

    ''' <summary>ResetPage で値を消去し、変更の有無を比べる入力コントロール</summary>
    Protected ReadOnly Property InputControls As List(Of Control)
        Get
            Return _inputControls
        End Get
    End Property

    ''' <summary>True の間、ページは StorePage でドキュメントに書き込みません。</summary>
    Protected Property CancelStorePage As Boolean

    ''' <summary>ResetPage が入力コントロールを消去している間 True</summary>
    Protected ReadOnly Property PageResetting As Boolean
        Get
            Return _pageResetting
        End Get
    End Property

    ''' <summary>外字・使用できない文字を含む入力の背景色</summary>
    Protected ReadOnly Property ExternalStrBackColor As Color
        Get
            Return Color.Pink
        End Get
    End Property

    ''' <summary>
    ''' ページの内容をドキュメントへ格納します。
    ''' </summary>
    Public Overridable Sub StorePage()
    End Sub

    ''' <summary>
    ''' 入力コントロールの値を消去します。
    ''' </summary>
    Public Overridable Sub ResetPage()
        ' Set before the loop because clearing each value can raise change events on its control.
        _pageResetting = True
        For Each ctl As Control In _inputControls
            ' Controls of other types, such as NumericUpDown or DateTimePicker, keep their values.
            If TypeOf ctl Is CheckBox Then
                DirectCast(ctl, CheckBox).Checked = False
            ElseIf TypeOf ctl Is RadioButton Then
                DirectCast(ctl, RadioButton).Checked = False
            ElseIf TypeOf ctl Is ComboBox Then
                DirectCast(ctl, ComboBox).SelectedIndex = -1
                ' Text is cleared as well because an editable combo box can keep typed text that
                ' matches no item after SelectedIndex becomes -1.
                ctl.Text = ""
            ElseIf TypeOf ctl Is TextBoxBase Then
                ctl.Text = ""
            End If
        Next
        _pageResetting = False
    End Sub

    ''' <summary>
    ''' ページを離れるとき（StorePage の後）に呼ばれます。
    ''' </summary>
    Public Overridable Sub WorkPageClosing()
    End Sub

    ''' <summary>
    ''' コンテナのメニューボタンがクリックされたときに呼ばれます。cancel を True にするとページに留まります。
    ''' 基底クラスはコンテナのイベントに結び付けません（ページが AddHandler します）。
    ''' </summary>
    Protected Overridable Sub OnContainerBeforeMenuButtonClick(ByRef cancel As Boolean)
    End Sub

    ''' <summary>
    ''' Because the Handles clause is on an Overridable method, a derived override runs on Shown
    ''' without wiring the event itself.
    ''' </summary>
    Protected Overridable Sub WorkPageFormBase_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
    End Sub

    ''' <summary>
    ''' デザイナの設定の後に呼び、フォームをコンテナの中に置くページの体裁にします。
    ''' </summary>
    Protected Sub InitializeControlDesignSettings(ByVal target As Control)
        Dim form As Form = TryCast(target, Form)
        If form IsNot Nothing Then
            ' A Form must stop being top-level before it can be added to another control's
            ' Controls collection, which otherwise throws.
            form.TopLevel = False
            form.FormBorderStyle = FormBorderStyle.None
            form.Dock = DockStyle.Fill
            form.AutoScroll = True
        End If
    End Sub

    ''' <summary>
    ''' target の中のコントロールに、上から下・左から右の順に TabIndex を振ります。
    ''' </summary>
    Protected Sub InitializeTabIndex(ByVal target As Control)
        Dim index As Integer = 0
        ' Siblings are ordered by Top, then Left, and each recursion numbers its own child list
        ' from 0, since TabIndex is relative to the parent: children at (Top 10, Left 50), (Top
        ' 10, Left 5) and (Top 40, Left 0) get 1, 0 and 2.
        For Each ctl As Control In target.Controls.Cast(Of Control)().OrderBy(Function(c) c.Top).ThenBy(Function(c) c.Left).ToList()
            ctl.TabIndex = index
            index += 1
            InitializeTabIndex(ctl)
        Next
    End Sub

    ''' <summary>
    ''' text の中の最初の外字（私用領域の文字、または Shift_JIS で表せない文字）の位置。なければ -1。
    ''' </summary>
    Protected Function InstrExternalStr(ByVal text As String) As Integer
        ' Code page 932 is Shift_JIS; a character it cannot encode comes back from the round trip
        ' as a different character.
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        Dim back As String = sjis.GetString(sjis.GetBytes(text))
        For i As Integer = 0 To text.Length - 1
            ' Private-use characters are checked by range because Shift_JIS maps its user-defined
            ' area into that range, so they survive the round trip. The length test covers a
            ' shorter back, as when a surrogate pair collapses to one replacement character.
            ' Returning at the first difference means later shifts never matter, and empty text
            ' returns -1.
            If (text(i) >= ChrW(&HE000) AndAlso text(i) <= ChrW(&HF8FF)) OrElse i >= back.Length OrElse back(i) <> text(i) Then Return i
        Next
        Return -1
    End Function

    Protected Function GetAllControls(ByVal parent As Control) As Control()
        Dim list As New List(Of Control)
        ' Depth first: each control is followed by all its descendants before its next sibling,
        ' and parent itself is not included.
        For Each ctl As Control In parent.Controls
            list.Add(ctl)
            list.AddRange(GetAllControls(ctl))
        Next
        Return list.ToArray()
    End Function

    Protected Function GetControlByName(ByVal name As String) As Control
        ' Find with True searches every nesting level; when names repeat the first match wins, and
        ' Nothing comes back when none matches.
        Return Me.Controls.Find(name, True).FirstOrDefault()
    End Function

    Protected Function GetCheckBoxByName(ByVal name As String, ByVal container As Control) As CheckBox
        ' TryCast gives Nothing both when no control has the name and when the match is not a
        ' CheckBox.
        Return TryCast(container.Controls.Find(name, True).FirstOrDefault(), CheckBox)
    End Function

    ''' <summary>
    ''' コントロールの値。シートは全セルの文字列をつないだものです（変更の有無の比較に使います）。
    ''' </summary>
    Protected Function ConvertControlValueToObject(ByVal target As Control) As Object
        ' CheckBox and RadioButton are tested before the Text fallback because their Text is the
        ' caption, not the value; the boxed Boolean, Decimal or Date compares by value.
        If TypeOf target Is CheckBox Then Return DirectCast(target, CheckBox).Checked
        If TypeOf target Is RadioButton Then Return DirectCast(target, RadioButton).Checked
        If TypeOf target Is NumericUpDown Then Return DirectCast(target, NumericUpDown).Value
        If TypeOf target Is DateTimePicker Then Return DirectCast(target, DateTimePicker).Value
        Dim sheet As GrapeCity.Win.ElTabelleSheet.Sheet = TryCast(target, GrapeCity.Win.ElTabelleSheet.Sheet)
        If sheet IsNot Nothing Then
            Dim values As New System.Text.StringBuilder
            For row As Integer = 0 To sheet.MaxRows - 1
                For column As Integer = 0 To sheet.MaxColumns - 1
                    ' The indexer takes column first; every cell is followed by a tab and every
                    ' row by a line feed, so a 2x2 sheet a,b / c,d gives a, tab, b, tab, LF, c,
                    ' tab, d, tab, LF.
                    values.Append(sheet(column, row).Text).Append(vbTab)
                Next
                values.Append(vbLf)
            Next
            Return values.ToString()
        End If
        ' Text boxes, combo boxes and every other control compare by their Text.
        Return target.Text
    End Function

End Class
