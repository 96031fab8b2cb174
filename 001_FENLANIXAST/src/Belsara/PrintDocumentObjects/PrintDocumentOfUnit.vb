Imports Belsara.DocumentObjects

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 住戸単位入力評価シートの帳票(5-2 一次エネルギー消費量等級のグループがあるとき)
    ''' </summary>
    Public Class PrintDocumentOfUnit
        Inherits PrintDocumentBase

        Public Sub New(ByVal document As Document)
            MyBase.New(document)
            ' The sheet is added only when at least one group exists. With no groups, Sheets stays
            ' empty.
            If document.UnitThermalPrimaryEnergy.Groups.Count > 0 Then
                ' One sheet, numbered page 1, covers all the groups.
                _sheets.Add(New PrintSheetOfUnitThermalPrimaryEnergy(Me, New PrintSheetBase.PageNumber(1)))
            End If
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "住戸単位入力評価シート"
            End Get
        End Property

    End Class

End Namespace
