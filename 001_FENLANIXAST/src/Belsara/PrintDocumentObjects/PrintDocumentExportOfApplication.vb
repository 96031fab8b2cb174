Imports Belsara.DocumentObjects

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 建設申請書類の Excel 出力: 申請書(液状化)と同じ 申出書(別添) と委任状
    ''' </summary>
    Public Class PrintDocumentExportOfApplication
        Inherits PrintDocumentExportBase

        Public Sub New(ByVal document As Document)
            MyBase.New(document)
            ' Uses the same condition and order as PrintDocumentOfApplication: the liquefaction
            ' sheet is page 1 and any attorney sheets follow from page 2. Otherwise Sheets stays
            ' empty.
            If PrintDocumentOfApplication.HasLiquefaction(document) Then
                _sheets.Add(New PrintSheetOfApplicationLiquefaction(Me, New PrintSheetBase.PageNumber(1)))
                PrintDocumentOfApplication.AddAttorneySheets(Me)
            End If
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "建設申請書類"
            End Get
        End Property

    End Class

End Namespace
