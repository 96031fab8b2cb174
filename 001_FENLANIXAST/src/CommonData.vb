Imports System.IO

''' <summary>
''' プログラムの共通データ。設定（AppConfig）と最近使ったファイルの一覧を、ユーザーのアプリケーションデータ
''' フォルダの設定ファイルに保存し、起動時に読み込みます。
''' </summary>
Public Class CommonData

    ''' <summary>
    ''' 最近使ったファイルの最大数
    ''' </summary>
    Public Const MaxFileAccessHistrys As Integer = 4

    Private _appConfig As New AppConfig()
    Private _fileAccessHistrys As New List(Of String)

    Public Sub New()
        If File.Exists(FilePath) Then
            Dim xml As New XmlDocument()
            xml.Load(FilePath)
            _appConfig.Load(CType(xml.DocumentElement.SelectSingleNode("AppConfig"), XmlElement))
            For Each node As XmlElement In xml.DocumentElement.SelectNodes("FileAccessHistry")
                _fileAccessHistrys.Add(node.InnerText)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 設定ファイルのパス
    ''' </summary>
    Public Shared ReadOnly Property FilePath As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FENLANIXAST", "CommonData.xml")
        End Get
    End Property

    Public ReadOnly Property AppConfig As AppConfig
        Get
            Return _appConfig
        End Get
    End Property

    ''' <summary>
    ''' 最近使ったファイル（新しい順）
    ''' </summary>
    Public ReadOnly Property FileAccessHistrys As List(Of String)
        Get
            Return _fileAccessHistrys
        End Get
    End Property

    ''' <summary>
    ''' ファイルを最近使ったファイルの先頭に置きます。
    ''' </summary>
    Public Sub AddFileAccessHistry(ByVal filePath As String)
        _fileAccessHistrys.RemoveAll(Function(p) String.Compare(p, filePath, True) = 0)
        _fileAccessHistrys.Insert(0, filePath)
        If _fileAccessHistrys.Count > MaxFileAccessHistrys Then
            _fileAccessHistrys.RemoveAt(MaxFileAccessHistrys)
        End If
    End Sub

    ''' <summary>
    ''' 設定と最近使ったファイルを設定ファイルに保存します。
    ''' </summary>
    Public Sub Save()
        Dim xml As New XmlDocument()
        xml.AppendChild(xml.CreateElement("CommonData"))
        _appConfig.Save(CType(xml.DocumentElement.AppendChild(xml.CreateElement("AppConfig")), XmlElement))
        For Each p As String In _fileAccessHistrys
            xml.DocumentElement.AppendChild(xml.CreateElement("FileAccessHistry")).InnerText = p
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        xml.Save(FilePath)
    End Sub

End Class
