Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' 作業ページの表示名（Text）と見出し（Note）です。
''' </summary>
Public Class DisplayItemType

    ''' <summary>
    ''' Immutable pair: both values are set only here.
    ''' </summary>
    Public Sub New(text As String, note As String)
        Me.Text = text
        Me.Note = note
    End Sub

    Public ReadOnly Property Text As String
    ''' <summary>
    ''' DisplayItemTypeCollection passes the same string as Text except for 一次エネ.
    ''' </summary>
    Public ReadOnly Property Note As String
End Class

End Namespace
