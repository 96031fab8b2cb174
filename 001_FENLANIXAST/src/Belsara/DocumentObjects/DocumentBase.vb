Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 物件ファイルの各ページのデータ（キー番号と文字列の組）を保持する基本クラスです。
''' </summary>
Public Class DocumentBase

    ''' <summary>
    ''' The page's own values, keyed by item key. GetDataKey builds the keys for repeated entries.
    ''' </summary>
    Private ReadOnly _dataDictionary As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' One dictionary per group, created on first access by the default Item property.
    ''' </summary>
    Private ReadOnly _descriptions As New Dictionary(Of DescriptionGroupKeys, Dictionary(Of DescriptionItemKeys, Object))
    Protected ReadOnly _document As Document

    Public Sub New(document As Document)
        Me._document = document
    End Sub

    ''' <summary>値の格納先（グループのページでは選択中のグループ）</summary>
    Public Overridable ReadOnly Property DataDictionary As Dictionary(Of Integer, String)
        Get
            Return Me._dataDictionary
        End Get
    End Property

    ''' <summary>SetValue の書き込み先</summary>
    Protected Overridable ReadOnly Property WriteDictionary As Dictionary(Of Integer, String)
        Get
            ' Defaults to DataDictionary, so SetValue writes where GetValue reads unless a
            ' subclass overrides one of the two.
            Return Me.DataDictionary
        End Get
    End Property

    ''' <summary>ページ自身のデータ（保存されるもの）</summary>
    Friend ReadOnly Property BaseDataDictionary As Dictionary(Of Integer, String)
        Get
            ' Always the private dictionary. It bypasses an overridden DataDictionary, so the
            ' page's stored data stays reachable here.
            Return Me._dataDictionary
        End Get
    End Property

    Friend ReadOnly Property BaseDescriptions As Dictionary(Of DescriptionGroupKeys, Dictionary(Of DescriptionItemKeys, Object))
        Get
            Return Me._descriptions
        End Get
    End Property

    ''' <summary>記載図書（図書の種類ごとの値）</summary>
    Default Public ReadOnly Property Item(key As DescriptionGroupKeys) As Dictionary(Of DescriptionItemKeys, Object)
        Get
            ' Even a read adds an empty group for an absent key, so BaseDescriptions grows on
            ' lookups too.
            If Not Me._descriptions.ContainsKey(key) Then Me._descriptions.Add(key, New Dictionary(Of DescriptionItemKeys, Object))
            Return Me._descriptions(key)
        End Get
    End Property

    ''' <summary>値を返します。無い場合は "" です。</summary>
    Public Function GetValue(key As Integer) As String
        Dim value As String = Nothing
        ' A key that is present but holds Nothing also yields "".
        If Me.DataDictionary.TryGetValue(key, value) AndAlso value IsNot Nothing Then Return value
        Return ""
    End Function

    Public Function TryGetValue(key As Integer, ByRef value As String) As Boolean
        ' Unlike GetValue, it reports a missing key as False and can return a stored Nothing as
        ' is.
        Return Me.DataDictionary.TryGetValue(key, value)
    End Function

    ''' <summary>整数の値を返します。無い場合、整数でない場合は 0 です。</summary>
    Public Function GetIntValue(key As Integer) As Integer
        Dim value As Integer
        ' A failed TryParse leaves 0, so "", "abc" and text outside the Integer range all give 0.
        Integer.TryParse(Me.GetValue(key), value)
        Return value
    End Function

    ''' <summary>"True" の場合だけ True を返します。</summary>
    Public Function GetBoolValue(key As Integer) As Boolean
        Dim value As Boolean
        ' Boolean.TryParse ignores case, so "true" also counts. Any other text gives False.
        Boolean.TryParse(Me.GetValue(key), value)
        Return value
    End Function

    Public Sub SetValue(key As Integer, value As String)
        ' Adds the key if it is missing and overwrites it if it is present.
        Me.WriteDictionary(key) = value
    End Sub

    Public Overridable Sub Clear()
        ' Empties only the page's own values and descriptions. A subclass can override this to
        ' clear more.
        Me._dataDictionary.Clear()
        Me._descriptions.Clear()
    End Sub

    ''' <summary>
    ''' 繰り返し入力（index 番目の設計内容、level 番目の層）の項目のキーを返します。
    ''' key は 1000 未満の項目キーです。
    ''' </summary>
    Public Function GetDataKey(index As Integer, key As Integer, Optional level As Integer = 0) As Integer
        ' Example: index 0, level 2, key 15 gives 100000 + 2000 + 15 = 102015. Keys stay distinct
        ' only while key is below 1000 and level below 100. An index of 21474 or more overflows
        ' Integer.
        Return (index + 1) * 100000 + level * 1000 + key
    End Function

    ''' <summary>source のページのデータで置き換えます（グループは含みません）。</summary>
    Public Sub Import(source As DocumentBase)
        ' Clears first, so keys that source lacks do not survive.
        Me._dataDictionary.Clear()
        Me._descriptions.Clear()
        ' Reads source's private fields directly, bypassing any DataDictionary override on either
        ' page.
        For Each pair In source._dataDictionary
            Me._dataDictionary.Add(pair.Key, pair.Value)
        Next
        For Each pair In source._descriptions
            ' Each group dictionary is copied, so later changes to one page's groups do not reach
            ' the other. The Object values inside are shared references.
            Me._descriptions.Add(pair.Key, New Dictionary(Of DescriptionItemKeys, Object)(pair.Value))
        Next
    End Sub
End Class

End Namespace
