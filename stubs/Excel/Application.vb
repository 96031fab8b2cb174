' Stand-in for Excel itself (the host program that CreateObject("Excel.Application") starts), written from
' its callers in this program; workbooks are read by ClosedXML. The assembly is named Excel so that
' CreateObject finds this class by its ProgId from the program's folder.
Imports System.Runtime.InteropServices

Namespace Excel

    ''' <summary>
    ''' Excel のアプリケーション
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()

        ''' <summary>開いているブックをすべて閉じて終了します。</summary>
        Public Sub Quit()
            Workbooks.CloseAll()
        End Sub
    End Class

End Namespace
