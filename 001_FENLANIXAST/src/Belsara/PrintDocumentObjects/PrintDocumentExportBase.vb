Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' Excel ファイルに出力する帳票の基本クラス
    ''' </summary>
    Public MustInherit Class PrintDocumentExportBase
        Inherits PrintDocumentBase

        Protected Sub New(ByVal document As DocumentObjects.Document)
            MyBase.New(document)
        End Sub

        ''' <summary>帳票を folder に「帳票名.xlsx」で書き出し、そのパスを返します。</summary>
        Public Function Export(ByVal folder As String) As String
            ' The path is folder plus Name plus ".xlsx". For example, a folder and 建設申請書類 give
            ' folder\建設申請書類.xlsx.
            Dim fileName As String = IO.Path.Combine(folder, Name & ".xlsx")
            ' Only the xlsx is written. Excel is not started and no page setup is applied.
            WriteBook(fileName)
            Return fileName
        End Function

    End Class

End Namespace
