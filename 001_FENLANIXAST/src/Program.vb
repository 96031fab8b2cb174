''' <summary>
''' プログラムの開始点
''' </summary>
Public Class Program

    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim root As New Root()
        Dim filePath As String = ""
        If args.Length > 0 Then
            filePath = args(0)
        End If
        Application.Run(New MainWindow(root, filePath))
    End Sub

End Class
