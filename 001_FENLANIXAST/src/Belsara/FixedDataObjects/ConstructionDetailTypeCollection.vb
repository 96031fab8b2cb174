Imports Belsara.BaseCollections

Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' 構造の種別の一覧です。申請書には一覧内の位置（0から）が格納されます。
''' </summary>
Public Class ConstructionDetailTypeCollection
    Inherits ObjectCollectionBase(Of DataFixedKeyObjectItem(Of ConstructionDetailTypes, ConstructionDetailTypeKeys))

    ''' <summary>
    ''' Friend, so only code in this assembly builds the list.
    ''' </summary>
    Friend Sub New()
        ' Only one entry, at position 0, while its key value is 1, so stored positions and key
        ' values differ.
        Me._items.Add(New DataFixedKeyObjectItem(Of ConstructionDetailTypes, ConstructionDetailTypeKeys)(ConstructionDetailTypeKeys.木造, New ConstructionDetailTypes("木造", ConstructionTypeKeys.木造)))
    End Sub
End Class

End Namespace
