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

Public Class GroupDocumentBase
    Inherits DocumentBase
    Public Property ActiveGroup As Group
    Public Property DestGroup As Group
    Public Function FindRoom(room As DiagramRoom) As Group
        Return Nothing
    End Function
    Public ReadOnly Property DisplayItemKey As WorkPageKeys
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Groups As GroupCollection
        Get
            Return Nothing
        End Get
    End Property
    Public Function BaseGetBoolValue(key As Integer) As Boolean
        Return Nothing
    End Function
End Class

End Namespace
