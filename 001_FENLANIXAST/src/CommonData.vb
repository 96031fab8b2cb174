Imports System.IO

''' <summary>
''' プログラムの共通データ。設定（AppConfig）と最近使ったファイルの一覧（Documents.FileAccessHistrys）を、
''' ユーザーのアプリケーションデータフォルダの設定ファイルに保存し、起動時に読み込みます。
''' </summary>
Public Class CommonData

    Private _root As Root
    Private _appConfig As New AppConfig()

    Public Sub New(ByVal root As Root)
        _root = root
        ' Without a settings file, AppConfig keeps its constructed defaults and the history stays
        ' empty.
        If File.Exists(FilePath) Then
            Dim xml As New XmlDocument()
            xml.Load(FilePath)
            ' Expects an AppConfig element directly under the document's root element.
            _appConfig.Load(CType(xml.DocumentElement.SelectSingleNode("AppConfig"), XmlElement))
            ' History entries are added in file order, the same order Save writes them in.
            For Each node As XmlElement In xml.DocumentElement.SelectNodes("FileAccessHistry")
                _root.Documents.FileAccessHistrys.Add(node.InnerText)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 設定ファイルのパス
    ''' </summary>
    Public Shared ReadOnly Property FilePath As String
        Get
            ' The path is fixed per Windows user, under the roaming ApplicationData folder in a
            ' FENLANIXAST subfolder.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FENLANIXAST", "CommonData.xml")
        End Get
    End Property

    Public ReadOnly Property AppConfig As AppConfig
        Get
            Return _appConfig
        End Get
    End Property

    ''' <summary>
    ''' 設定と最近使ったファイルを設定ファイルに保存します。
    ''' </summary>
    Public Sub Save()
        Dim xml As New XmlDocument()
        xml.AppendChild(xml.CreateElement("CommonData"))
        ' AppConfig writes its values into its own element, appended under the CommonData root.
        _appConfig.Save(CType(xml.DocumentElement.AppendChild(xml.CreateElement("AppConfig")), XmlElement))
        For Each p As String In _root.Documents.FileAccessHistrys
            xml.DocumentElement.AppendChild(xml.CreateElement("FileAccessHistry")).InnerText = p
        Next
        ' The folder is created first because XmlDocument.Save does not create missing
        ' directories. CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        xml.Save(FilePath)
    End Sub

End Class
