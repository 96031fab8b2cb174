Imports Belsara.BaseCollections

Namespace Global.Belsara.DocumentObjects

Public Class GroupModifyReasonCollection
    Inherits ObjectCollectionBase(Of GroupModifyReason)

    ''' <summary>
    ''' Appends a blank reason and returns it for the caller to fill, as Group.Import and
    ''' ProjectFile.Read do.
    ''' </summary>
    Public Function Add() As GroupModifyReason
        Dim reason As New GroupModifyReason()
        Me._items.Add(reason)
        Return reason
    End Function

    ''' <summary>
    ''' Friend, so only code in this assembly, such as Group.Import, can empty the list.
    ''' </summary>
    Friend Sub Clear()
        Me._items.Clear()
    End Sub
End Class

End Namespace
