''' <summary>
''' プログラムの設定。ウィンドウの大きさ・位置・状態、メニュー分割幅、現在のフォルダ、環境色。
''' CommonData が設定ファイルに保存し、次回起動時に読み込みます。
''' </summary>
Public Class AppConfig

    ''' <summary>
    ''' Keyed by Form.Name, so two forms with the same Name share one saved rectangle. It holds the
    ''' normal-state bounds written by SetFormBounds or Load.
    ''' </summary>
    Private _formBounds As New Dictionary(Of String, Rectangle)
    ''' <summary>
    ''' Kept in step with _formBounds: SetFormBounds and Load always write both maps under the same
    ''' name, and Save reads _formStates(name) for every key of _formBounds.
    ''' </summary>
    Private _formStates As New Dictionary(Of String, FormWindowState)
    ''' <summary>
    ''' Created once and never replaced. The EnvironmentColors property hands out this same
    ''' instance, so changes made through it are what Save writes.
    ''' </summary>
    Private _environmentColors As New EnvironmentColors()

    ''' <summary>
    ''' ファイルダイアログで最初に開くフォルダ
    ''' </summary>
    Public Property CurrentFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

    ''' <summary>
    ''' コンテナのメニュー側ペインの幅（0 は未設定）
    ''' </summary>
    Public Property MenuSplitterPaneWidth As Integer

    Public ReadOnly Property EnvironmentColors As EnvironmentColors
        Get
            Return _environmentColors
        End Get
    End Property

    ''' <summary>
    ''' 保存されたフォームの大きさ。なければフォームの現在の大きさ。
    ''' </summary>
    Public Function GetFormSize(ByVal form As Form) As Size
        If _formBounds.ContainsKey(form.Name) Then
            Return _formBounds(form.Name).Size
        End If
        Return form.Size
    End Function

    ''' <summary>
    ''' 保存されたフォームの位置。なければフォームの現在の位置。
    ''' </summary>
    Public Function GetFormLocation(ByVal form As Form) As Point
        If _formBounds.ContainsKey(form.Name) Then
            Return _formBounds(form.Name).Location
        End If
        Return form.Location
    End Function

    ''' <summary>
    ''' フォームを今の位置に表示するようにします。どの画面の作業領域にも掛からない場合は、最も近い画面の作業領域に収めます。
    ''' </summary>
    Public Sub SetFormPosInScreen(ByVal form As Form)
        ' Manual start position makes Windows honour the Location assigned here instead of
        ' choosing its own.
        form.StartPosition = FormStartPosition.Manual
        ' If any part of the form overlaps any screen's working area, the form is left exactly
        ' where it is. Only a form lying fully outside every working area is moved.
        For Each s As Screen In Screen.AllScreens
            If s.WorkingArea.IntersectsWith(form.Bounds) Then
                Return
            End If
        Next
        ' GetWorkingArea(form) gives the working area of the screen nearest to the form's bounds.
        Dim area As Rectangle = Screen.GetWorkingArea(form)
        ' Shrinking first guarantees the clamp below can fit the whole form inside the area.
        form.Size = New Size(Math.Min(form.Width, area.Width), Math.Min(form.Height, area.Height))
        ' Example: area 1920x1040 at (0,0), form 800x600 at (2500,300). Left = max(0, min(2500,
        ' 1920-800)) = 1120, top = max(0, min(300, 1040-600)) = 300.
        form.Location = New Point(Math.Max(area.Left, Math.Min(form.Left, area.Right - form.Width)),
                                  Math.Max(area.Top, Math.Min(form.Top, area.Bottom - form.Height)))
    End Sub

    ''' <summary>
    ''' 保存されたフォームの表示状態。なければ defaultState。
    ''' </summary>
    Public Function GetFormWindowState(ByVal form As Form, ByVal defaultState As FormWindowState) As FormWindowState
        If _formStates.ContainsKey(form.Name) Then
            Return _formStates(form.Name)
        End If
        Return defaultState
    End Function

    ''' <summary>
    ''' フォームの通常時の大きさ・位置と表示状態を記録します。
    ''' </summary>
    Public Sub SetFormBounds(ByVal form As Form)
        ' When the form is maximized or minimized, Bounds is not the normal rectangle, so
        ' RestoreBounds is stored instead. Reopening then uses the normal size and position.
        If form.WindowState = FormWindowState.Normal Then
            _formBounds(form.Name) = form.Bounds
        Else
            _formBounds(form.Name) = form.RestoreBounds
        End If
        ' The state is stored as it is, including Minimized, and GetFormWindowState returns it
        ' later.
        _formStates(form.Name) = form.WindowState
    End Sub

    ''' <summary>
    ''' 設定ファイルの要素から読み込みます。
    ''' </summary>
    Friend Sub Load(ByVal element As XmlElement)
        ' Each Form element needs a Bounds attribute of four comma-separated integers and a valid
        ' WindowState name. A missing or malformed value throws, which stops the load part way
        ' through.
        For Each node As XmlElement In element.SelectNodes("Form")
            Dim b() As String = node.GetAttribute("Bounds").Split(","c)
            _formBounds(node.GetAttribute("Name")) = New Rectangle(CInt(b(0)), CInt(b(1)), CInt(b(2)), CInt(b(3)))
            ' A later Form element with the same Name overwrites an earlier one.
            _formStates(node.GetAttribute("Name")) = CType([Enum].Parse(GetType(FormWindowState), node.GetAttribute("WindowState")), FormWindowState)
        Next
        ' Absent attributes keep their defaults: the Personal folder, a splitter width of 0, and
        ' the EnvironmentColors initial color.
        If element.HasAttribute("CurrentFolderPath") Then
            Me.CurrentFolderPath = element.GetAttribute("CurrentFolderPath")
        End If
        If element.HasAttribute("MenuSplitterPaneWidth") Then
            Me.MenuSplitterPaneWidth = CInt(element.GetAttribute("MenuSplitterPaneWidth"))
        End If
        If element.HasAttribute("NonEditCellBack") Then
            ' The color is stored as its 32-bit ARGB integer, which matches ToArgb in Save.
            _environmentColors.NonEditCellBack = Color.FromArgb(CInt(element.GetAttribute("NonEditCellBack")))
        End If
    End Sub

    ''' <summary>
    ''' 設定ファイルの要素に書き込みます。
    ''' </summary>
    Friend Sub Save(ByVal element As XmlElement)
        ' Attributes are set on the given element and Form children are appended to it. Saving
        ' twice into the same element would append a second set of Form nodes.
        element.SetAttribute("CurrentFolderPath", Me.CurrentFolderPath)
        element.SetAttribute("MenuSplitterPaneWidth", Me.MenuSplitterPaneWidth.ToString())
        element.SetAttribute("NonEditCellBack", _environmentColors.NonEditCellBack.ToArgb().ToString())
        For Each name As String In _formBounds.Keys
            Dim node As XmlElement = element.OwnerDocument.CreateElement("Form")
            Dim b As Rectangle = _formBounds(name)
            node.SetAttribute("Name", name)
            ' The "X,Y,Width,Height" order must match the four values Load splits and passes to
            ' the Rectangle constructor.
            node.SetAttribute("Bounds", String.Join(",", b.X, b.Y, b.Width, b.Height))
            node.SetAttribute("WindowState", _formStates(name).ToString())
            element.AppendChild(node)
        Next
    End Sub

End Class
