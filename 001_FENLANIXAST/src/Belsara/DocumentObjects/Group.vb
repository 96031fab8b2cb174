Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Class Group
    Public ReadOnly Property Key As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Number As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Document As Document
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property DataDictionary As Dictionary(Of Integer, String)
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitList As List(Of DiagramRoom)
        Get
            Return Nothing
        End Get
    End Property
    Public Property Editable As Boolean
    Public Property Status As GroupCreationTypeKeys
    Public ReadOnly Property ModifyReasons As GroupModifyReasonCollection
        Get
            Return Nothing
        End Get
    End Property
    Public Sub Activate()
    End Sub
    Public Sub Import(source As Group)
    End Sub
End Class

End Namespace
