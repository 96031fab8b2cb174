''' <summary>
''' プログラムの開始点
''' </summary>
Public Class Program

    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim root As New Root()
        ' The first command-line argument, if there is one, is passed to MainWindow as a file
        ' path. Otherwise an empty string is passed.
        Dim filePath As String = ""
        If args.Length > 0 Then
            filePath = args(0)
        End If
        root.MainWindow = New MainWindow(root, filePath)
        Application.Run(root.MainWindow)
    End Sub

End Class
