Imports Belsara.DocumentObjects

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 申請書(液状化)の帳票: 地盤の液状化に関する情報提供を申出書で行うときの 申出書(別添) と、
    ''' 代理者がいれば建築主ごとの委任状
    ''' </summary>
    Public Class PrintDocumentOfApplication
        Inherits PrintDocumentBase

        Public Sub New(ByVal document As Document)
            MyBase.New(document)
            ' Without liquefaction input the book gets no sheets at all, not even attorney sheets.
            If HasLiquefaction(document) Then
                _sheets.Add(New PrintSheetOfApplicationLiquefaction(Me, New PrintSheetBase.PageNumber(1)))
                AddAttorneySheets(Me)
            End If
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "申請書（液状化）"
            End Get
        End Property

        ''' <summary>液状化の申出書を作るか(液状化の情報提供を申出書で行い、その入力があるとき)</summary>
        Friend Shared Function HasLiquefaction(ByVal document As Document) As Boolean
            ' All three conditions must hold. A missing ApplicationLiquefaction excludes the sheet
            ' even when both flags are set.
            Return document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.地盤の液状化に関する情報提供) _
                AndAlso document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.液状化情報は申出書による) _
                AndAlso document.ApplicationLiquefaction IsNot Nothing
        End Function

        ''' <summary>
        ''' 代理者がいれば、建築主と、会社名か氏名のある建築主１～５ごとに委任状のシートを加えます。
        ''' </summary>
        Friend Shared Sub AddAttorneySheets(ByVal book As PrintDocumentBase)
            Dim sheets As List(Of PrintSheetBase) = book.Sheets
            Dim summary As DocumentApplicationSummary = book.Document.ApplicationSummary
            ' An empty agent name means no attorney sheet is added, not even the principal
            ' builder's.
            If summary.GetValue(DocumentApplicationSummaryKeys.代理者氏名).Length = 0 Then
                Return
            End If
            ' Once an agent exists, the principal builder's sheet is always added, with index 0
            ' and its keys starting at 建築主会社名フリガナ.
            sheets.Add(New PrintSheetOfApplicationNewAttorney(book, New PrintSheetBase.PageNumber(sheets.Count + 1), 0, DocumentApplicationSummaryKeys.建築主会社名フリガナ))
            For n As Integer = 1 To 5
                ' Each numbered builder uses a block of 10 consecutive keys. For example, builder
                ' 3 starts at 建築主１会社名フリガナ + 20.
                Dim startKey As DocumentApplicationSummaryKeys = DocumentApplicationSummaryKeys.建築主１会社名フリガナ + 10 * (n - 1)
                ' A builder is included when the key at offset +1 or +3 of its block has text.
                ' Empty builders are skipped and take no page number.
                If summary.GetValue(startKey + 1).Length > 0 OrElse summary.GetValue(startKey + 3).Length > 0 Then
                    ' sheets.Count + 1 keeps page numbers contiguous even when builders are
                    ' skipped. For example, with builder 2 skipped, builder 3 becomes page 4 after
                    ' the liquefaction, principal and builder 1 sheets.
                    sheets.Add(New PrintSheetOfApplicationNewAttorney(book, New PrintSheetBase.PageNumber(sheets.Count + 1), n, startKey))
                End If
            Next
        End Sub

    End Class

End Namespace
