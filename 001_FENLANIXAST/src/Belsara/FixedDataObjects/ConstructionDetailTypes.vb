Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' 構造の種別（申請書の構造・一部の欄）です。
''' </summary>
Public Class ConstructionDetailTypes

    ''' <summary>
    ''' Text and ConstructionType are read-only, set here once.
    ''' </summary>
    Public Sub New(text As String, constructionType As ConstructionTypeKeys)
        Me.Text = text
        Me.ConstructionType = constructionType
    End Sub

    ''' <summary>表示名</summary>
    Public ReadOnly Property Text As String
    ''' <summary>構造区分</summary>
    Public ReadOnly Property ConstructionType As ConstructionTypeKeys

    ''' <summary>
    ''' Controls that show items by ToString display the name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Text
    End Function
End Class

End Namespace
