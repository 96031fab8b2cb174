Imports Belsara.FixedDataObjects

Namespace Global.Belsara.DocumentObjects

Public Class DocumentApplicationBuilding
    Inherits DocumentBase

    Public Sub New(document As Document)
        MyBase.New(document)
    End Sub

    ''' <summary>
    ''' 構造（part が True のときは一部の構造）の構造区分を返します。未入力の場合は None です。
    ''' </summary>
    Public Function GetConstructionType(part As Boolean) As ConstructionTypeKeys
        Dim index As Integer
        ' Reads the 一部 or 構造 value as a row index into FixedDatas.ConstructionDetailTypes. Empty
        ' or non-numeric text gives None.
        If Not Integer.TryParse(Me.GetValue(If(part, DocumentApplicationBuildingKeys.一部, DocumentApplicationBuildingKeys.構造)), index) Then Return ConstructionTypeKeys.None
        ' ElementAtOrDefault gives Nothing for a negative index or one past the end, and that also
        ' maps to None.
        Dim item = FixedDatas.ConstructionDetailTypes.ElementAtOrDefault(index)
        Return If(item Is Nothing, ConstructionTypeKeys.None, item.Item.ConstructionType)
    End Function
End Class

End Namespace
