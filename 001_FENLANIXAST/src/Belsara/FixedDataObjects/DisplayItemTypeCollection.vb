Imports FENLANIX.AST

Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' WorkPageKeys ごとの表示名です。名前はキーの名前から区分（申請書_、住棟_、住戸_、長期_）を除いたもので、
''' コードに別の呼び名があるページはその名前です。
''' </summary>
Public Class DisplayItemTypeCollection

    ''' <summary>
    ''' Keyed by Integer, so the indexer takes a raw WorkPageKeys value.
    ''' </summary>
    Private ReadOnly _items As New Dictionary(Of Integer, DisplayItemType)

    Friend Sub New()
        For Each key As WorkPageKeys In [Enum].GetValues(GetType(WorkPageKeys))
            ' Only one leading prefix is removed, and the remaining underscores become spaces:
            ' 住戸_音_界壁 becomes "音 界壁".
            Dim text As String = System.Text.RegularExpressions.Regex.Replace(key.ToString(), "^(申請書|住棟|住戸|長期)_", "").Replace("_", " ")
            Me._items(key) = New DisplayItemType(text, text)
        Next
        ' Assigned after the loop, so these replace the generated names.
        Me._items(WorkPageKeys.申請書_変更概要) = New DisplayItemType("変更の概要", "変更の概要")
        Me._items(WorkPageKeys.住戸_温熱環境_一次エネ) = New DisplayItemType("一次エネルギー消費量等級", "5-2 一次エネルギー消費量等級")
    End Sub

    Public ReadOnly Default Property Item(key As Integer) As DisplayItemType
        Get
            Dim value As DisplayItemType = Nothing
            ' An unknown key returns Nothing instead of throwing.
            Me._items.TryGetValue(key, value)
            Return value
        End Get
    End Property
End Class

End Namespace
