Imports System.IO

''' <summary>
''' プログラムが作った作業用ファイルの一覧
''' </summary>
Public Class TemporaryFileCollection

    ''' <summary>
    ''' The list keeps files in the order they were added, and ItemAt uses that order.
    ''' </summary>
    Private _items As New List(Of TemporaryFile)

    Public ReadOnly Property Count As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Public Function ItemAt(ByVal index As Integer) As TemporaryFile
        Return _items(index)
    End Function

    ''' <summary>
    ''' 一時フォルダに拡張子 extension（"xlsx" など）の新しい作業用ファイル名を作り、一覧に加えます。
    ''' </summary>
    Public Function Add(ByVal extension As String) As TemporaryFile
        ' Only a path is built here and no file is created. The name is a GUID in "N" format (32
        ' hex digits) plus "." and the extension, so the extension is passed without a dot.
        Dim item As New TemporaryFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & extension))
        _items.Add(item)
        Return item
    End Function

End Class
