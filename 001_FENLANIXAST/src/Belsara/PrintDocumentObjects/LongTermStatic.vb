Imports Belsara.DocumentObjects
Imports Belsara.VirtualExcel

Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 長期使用構造等の帳票のシートに共通の書き込み
    ''' </summary>
    Public Class LongTermStatic

        ''' <summary>
        ''' 記載図書の欄(cellKey のセルから下へ)の lastRowNumber 行目に、itemKey の図書が記載図書に選ばれていればその名前を書き、
        ''' lastRowNumber を次の行へ進めます。
        ''' </summary>
        Public Shared Sub mountDocument(ByVal exSheet As ExcelSheet, ByVal document As DocumentBase, ByVal groupKey As DescriptionGroupKeys, ByVal itemKey As DescriptionItemKeys, ByVal cellKey As Integer, ByRef lastRowNumber As Integer)
            ' The indexer returns the item dictionary of the group. If itemKey is not in it,
            ' nothing is written.
            Dim items As Dictionary(Of DescriptionItemKeys, Object) = document(groupKey)
            ' An item counts as selected only when its value's text is exactly "True", so a
            ' Boolean True qualifies. Any other value, or a missing key, leaves the row and
            ' lastRowNumber unchanged.
            If items.ContainsKey(itemKey) AndAlso items(itemKey).ToString = "True" Then
                ' lastRowNumber is used as the row offset from the cellKey cell, so successive
                ' calls stack entries downward. The enum member's name is what gets written.
                exSheet.SetValue(cellKey, lastRowNumber, 0, itemKey.ToString)
                lastRowNumber += 1
            End If
        End Sub

        ''' <summary>
        ''' 記載図書の欄の lastRowNumber 行目から、その他の記載図書(その他、その他2…の otherCount 件のうち空でないもの)を書き、
        ''' lastRowNumber を進めます。
        ''' </summary>
        Public Shared Sub mountOtherDocument(ByVal exSheet As ExcelSheet, ByVal document As DocumentBase, ByVal groupKey As DescriptionGroupKeys, ByVal cellKey As Integer, ByRef lastRowNumber As Integer, ByVal otherCount As Integer)
            Dim items As Dictionary(Of DescriptionItemKeys, Object) = document(groupKey)
            ' Take(otherCount) checks the keys in this fixed order. For example, otherCount 2
            ' checks その他 and その他2 only, 0 checks none, and anything above 3 still checks three.
            For Each itemKey As DescriptionItemKeys In {DescriptionItemKeys.その他, DescriptionItemKeys.その他2, DescriptionItemKeys.その他3}.Take(otherCount)
                ' Blank or whitespace-only entries are skipped without using a row, so the written
                ' entries stay contiguous.
                If items.ContainsKey(itemKey) AndAlso items(itemKey).ToString.Trim.Length > 0 Then
                    exSheet.SetValue(cellKey, lastRowNumber, 0, items(itemKey).ToString.Trim)
                    lastRowNumber += 1
                End If
            Next
        End Sub

    End Class

End Namespace
