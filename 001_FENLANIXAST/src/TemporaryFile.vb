''' <summary>
''' 作業用ファイル。プログラムの終了時に削除されます。
''' </summary>
Public Class TemporaryFile

    ''' <summary>
    ''' The path is set once in the constructor and never changed.
    ''' </summary>
    Private _fullPath As String

    Public Sub New(ByVal fullPath As String)
        _fullPath = fullPath
    End Sub

    Public ReadOnly Property FullPath As String
        Get
            Return _fullPath
        End Get
    End Property

End Class
