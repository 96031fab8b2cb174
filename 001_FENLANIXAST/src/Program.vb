''' <summary>
''' プログラムの開始点
''' </summary>
Public Class Program

    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
    End Sub

End Class
