Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports FENLANIX.AST

''' <summary>
''' 起動と終了、物件ファイルを、プログラムのクラスを通して確かめます。設定ファイルは一時フォルダに置きます。
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub StartsWithANewDocumentAndKeepsTheWindowBoundsForTheNextStart()
        ' A fresh config folder per test means no settings file exists at start, and the bounds
        ' saved on close can only come from this window.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        Dim root As New Root()
        ' An empty path starts the window with a new document. DoEvents lets the load and show
        ' messages run before the asserts.
        Dim window As New MainWindow(root, "")
        root.MainWindow = window
        window.Show()
        Application.DoEvents()
        Assert.NotNull(root.ActiveDocument)
        Assert.Equal("申請予定時期を選択してください。", window.StatusLabel.Text)

        window.Bounds = New Rectangle(30, 40, 700, 500)
        '終了の確認に「はい」（メッセージボックスの最初のボタン）と答えます。
        Dim answer As New Timer() With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    ' Every open form other than the main window is the close
                                    ' confirmation, and its first button is the answer.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot window).ToList()
                                        f.Controls.OfType(Of Button)().First().PerformClick()
                                    Next
                                End Sub
        answer.Start()
        ' Close blocks in the modal confirmation until the timer's click answers it. The window
        ' then saves its bounds while closing.
        window.Close()
        answer.Dispose()

        ' A plain form named "MainWindow" looks up the values stored under the main window's name.
        ' The new Root reads the config just written.
        Dim form As New Form() With {.Name = "MainWindow"}
        Dim config As AppConfig = New Root().AppConfig
        Assert.Equal(New Rectangle(30, 40, 700, 500), New Rectangle(config.GetFormLocation(form), config.GetFormSize(form)))
        ' Maximized is passed as the default, so getting Normal proves a stored state was read.
        Assert.Equal(FormWindowState.Normal, config.GetFormWindowState(form, FormWindowState.Maximized))
    End Sub

    <Fact>
    Public Sub ASavedFileOpensAgainWithTheSameDataAndGoesToTheRecentFiles()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        Dim root As New Root()
        Dim window As New MainWindow(root, "")
        root.MainWindow = window
        window.Show()
        Application.DoEvents()
        Dim filePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & Belsara.DocumentObjects.Document.DefaultFileExtension)
        root.ActiveDocument.Properties.SubjectName = "試験物件"
        root.ActiveDocument.FilePath = filePath
        root.ActiveDocument.Save()

        ' An empty path with True opens a new document, whose subject name is empty.
        Assert.True(window.OpenDocument("", True))
        Assert.Equal("", root.ActiveDocument.Properties.SubjectName)
        Assert.True(window.OpenDocument(filePath, False))
        Assert.Equal("試験物件", root.ActiveDocument.Properties.SubjectName)
        ' The file just reopened is at index 0 of the history.
        Assert.Equal(filePath, root.Documents.FileAccessHistrys(0))

        window.CloseDocument()
        window.Dispose()
        File.Delete(filePath)
    End Sub

End Class
