Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 同じ設計内容を持つ住戸のグループです。
''' </summary>
Public Class Group

    ''' <summary>
    ''' The owning page supplies Document and receives this group on Activate.
    ''' </summary>
    Private ReadOnly _owner As GroupDocumentBase

    ''' <summary>
    ''' Friend, so groups come from GroupCollection.Add, which picks the key and number and may set
    ''' Status to 変更設計.
    ''' </summary>
    Friend Sub New(owner As GroupDocumentBase, key As Integer, number As Integer)
        Me._owner = owner
        Me.Key = key
        Me.Number = number
    End Sub

    Public ReadOnly Property Key As Integer
    Public ReadOnly Property Number As Integer
    ''' <summary>
    ''' Per-group page values. GroupDocumentBase reads from here when this group is active and
    ''' writes here when it is the destination.
    ''' </summary>
    Public ReadOnly Property DataDictionary As New Dictionary(Of Integer, String)
    Public ReadOnly Property UnitList As New List(Of DiagramRoom)
    ''' <summary>
    ''' Key, Number and the lists are read-only, so only Editable, Summary and Status are saved by
    ''' ProjectFile's reflection.
    ''' </summary>
    Public Property Editable As Boolean = True
    ''' <summary>グループの概要（登録時に入力する）</summary>
    Public Property Summary As String = ""
    Public Property Status As GroupCreationTypeKeys = GroupCreationTypeKeys.新規設計
    Public ReadOnly Property ModifyReasons As New GroupModifyReasonCollection()

    ''' <summary>グループのある物件</summary>
    Public ReadOnly Property Document As Document
        Get
            Return Me._owner.Document
        End Get
    End Property

    ''' <summary>このグループをページの選択中のグループにします。</summary>
    Public Sub Activate()
        Me._owner.ActiveGroup = Me
    End Sub

    ''' <summary>
    ''' source の内容を写します。住戸はこのグループの物件の住戸構成図から同じ Key の住戸を探して登録します。
    ''' </summary>
    Public Sub Import(source As Group)
        ' The data is replaced, not merged, so keys absent from source are dropped. Key and Number
        ' of this group are kept.
        Me.DataDictionary.Clear()
        For Each pair In source.DataDictionary
            Me.DataDictionary.Add(pair.Key, pair.Value)
        Next
        Me.UnitList.Clear()
        For Each room As DiagramRoom In source.UnitList
            ' Rooms are matched by Key in this group's own document diagram rather than taken from
            ' source. A room for which the lookup gives Nothing is skipped.
            Dim target As DiagramRoom = Me.Document.DiagramRoot.Rooms(room.Key)
            If target IsNot Nothing Then Me.UnitList.Add(target)
        Next
        Me.Editable = source.Editable
        Me.Summary = source.Summary
        Me.Status = source.Status
        Me.ModifyReasons.Clear()
        For Each reason As GroupModifyReason In source.ModifyReasons
            ' Reasons are recreated as new objects, so this group does not share them with source.
            With Me.ModifyReasons.Add()
                .ModifyReason = reason.ModifyReason
                .OtherText = reason.OtherText
            End With
        Next
    End Sub
End Class

End Namespace
