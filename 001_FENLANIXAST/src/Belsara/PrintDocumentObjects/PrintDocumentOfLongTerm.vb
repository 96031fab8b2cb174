Imports Belsara.DocumentObjects

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 長期使用構造等の帳票(1号2号共通): 2022年4月以降の適用時期で長期使用構造等であることの確認を要するとき
    ''' </summary>
    Public Class PrintDocumentOfLongTerm
        Inherits PrintDocumentBase

        Public Sub New(ByVal document As Document)
            MyBase.New(document)
            ' The >= test depends on the timing keys' order, with later periods comparing greater.
            ' Both the timing and the confirmation flag must hold, otherwise the book has no
            ' sheets.
            If document.Properties.TimingOfApplication >= TimingOfApplicationKeys.After220401 _
                AndAlso document.ApplicationSummary.GetBoolValue(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否) Then
                ' A single sheet, the wood first-side sheet, is added as page 1.
                _sheets.Add(New PrintSheetOfLongTermFirstSideWood(Me, New PrintSheetBase.PageNumber(1)))
            End If
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "長期使用構造等"
            End Get
        End Property

    End Class

End Namespace
