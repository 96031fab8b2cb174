Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Public Class Root
    Public ReadOnly Property ActiveDocument As Document
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ActiveWorkPage As WorkPage
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property AppConfig As AppConfig
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Commands As Commands
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property CommonData As CommonData
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Documents As Documents
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property TemporaryFiles As TemporaryFileCollection
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property MainWindow As MainWindow
        Get
            Return Nothing
        End Get
    End Property
    Public Sub SetHelpTopic(control As Control, topicID As HelpTopicIDs)
    End Sub
End Class
