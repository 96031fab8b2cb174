Imports Belsara.DocumentObjects
Imports Belsara.CommandObjects

''' <summary>
''' プログラム全体で一つのオブジェクト（設定・共通データ・作業用ファイル・コマンド・ドキュメント・メインウィンドウ）
''' </summary>
Public Class Root

    Private _commonData As CommonData
    Private _temporaryFiles As New TemporaryFileCollection()
    Private _commands As Commands
    Private _documents As Documents
    ''' <summary>
    ''' The map is keyed by control instance. GetHelpTopic searches it from a control up through its
    ''' parents.
    ''' </summary>
    Private _helpTopics As New Dictionary(Of Control, HelpTopicIDs)

    Public Sub New()
        ' The collections are created in this order, and each one gets this root. AppConfig
        ' depends on _commonData being set here.
        _commands = New Commands(Me)
        _documents = New Documents(Me)
        _commonData = New CommonData(Me)
    End Sub

    ''' <summary>
    ''' アクティブなドキュメント（Documents.ActiveItem と同じ）
    ''' </summary>
    Public ReadOnly Property ActiveDocument As Document
        Get
            ' This can be Nothing when no document is active, which ActiveWorkPage guards against.
            Return _documents.ActiveItem
        End Get
    End Property

    ''' <summary>
    ''' アクティブなドキュメントのアクティブな作業ページ
    ''' </summary>
    Public ReadOnly Property ActiveWorkPage As WorkPage
        Get
            If Me.ActiveDocument Is Nothing Then
                Return Nothing
            End If
            Return Me.ActiveDocument.ActiveWorkPage
        End Get
    End Property

    Public ReadOnly Property AppConfig As AppConfig
        Get
            Return _commonData.AppConfig
        End Get
    End Property

    Public ReadOnly Property Commands As Commands
        Get
            Return _commands
        End Get
    End Property

    Public ReadOnly Property CommonData As CommonData
        Get
            Return _commonData
        End Get
    End Property

    Public ReadOnly Property Documents As Documents
        Get
            Return _documents
        End Get
    End Property

    Public ReadOnly Property TemporaryFiles As TemporaryFileCollection
        Get
            Return _temporaryFiles
        End Get
    End Property

    ''' <summary>
    ''' Program.Main assigns this before Application.Run starts the window.
    ''' </summary>
    Public Property MainWindow As MainWindow

    ''' <summary>
    ''' コントロールのヘルプトピックを登録します。
    ''' </summary>
    Public Sub SetHelpTopic(ByVal control As Control, ByVal topicID As HelpTopicIDs)
        ' Registering the same control again replaces its earlier topic.
        _helpTopics(control) = topicID
    End Sub

    ''' <summary>
    ''' コントロールまたはその親に登録されたヘルプトピックを取得します。なければメインメニューのトピックです。
    ''' </summary>
    Public Function GetHelpTopic(ByVal control As Control) As HelpTopicIDs
        ' The nearest registered ancestor wins. A control in a dialog with no topic of its own
        ' gets the dialog's topic. When nothing up the chain is registered, or when control is
        ' Nothing, the main-menu topic is returned.
        Do While control IsNot Nothing
            If _helpTopics.ContainsKey(control) Then
                Return _helpTopics(control)
            End If
            control = control.Parent
        Loop
        Return HelpTopicIDs.起動画面_メインメニュー
    End Function

End Class
