Imports System.IO
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports FENLANIX.AST

''' <summary>
''' Every test builds its documents through New Documents(Nothing) and deletes the temp files it
''' writes.
''' </summary>
Public Class DocumentTests

    ''' <summary>
    ''' A fresh GUID name with the project extension, so tests never share a file.
    ''' </summary>
    Private Shared Function TempFile() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & Document.DefaultFileExtension)
    End Function

    ''' <summary>Two floors with rooms 1..4; room 4 is not a unit.</summary>
    Private Shared Function NewDocument(documents As Documents) As Document
        Dim doc As Document = documents.Add()
        ' Keys run 1 to 4 across both floors, so floor 2 room 2 gets key 4 and text "2" & "0" &
        ' "2" = "202".
        Dim keys As Integer = 0
        For Each floorText As String In {"1階", "2階"}
            Dim floor As DiagramFloor = doc.DiagramRoot.Floors.Add(floorText)
            For i As Integer = 1 To 2
                keys += 1
                Dim room As DiagramRoom = doc.DiagramRoot.Rooms.Add(floor, keys)
                room.Text = floorText.Substring(0, 1) & "0" & i
                room.PlanTypeName = If(i = 1, "A", "B")
                room.EvaluationItemSelectedStates(EvaluationItemTypeKeys.温熱5_2).Selected = True
            Next
        Next
        ' The evaluation item is selected on the document as well as on each room.
        doc.EvaluationItemSelectedStates(EvaluationItemTypeKeys.温熱5_2).Selected = True
        Return doc
    End Function

    <Fact>
    Public Sub SaveCloseOpenGivesTheSameDocument()
        Dim documents As New Documents(Nothing)
        Dim doc As Document = NewDocument(documents)
        ' The CRLF in the name must come back unchanged after reopening.
        doc.Properties.SubjectName = "テスト" & vbCrLf & "棟"
        doc.Properties.TimingOfApplication = TimingOfApplicationKeys.After230401
        doc.ApplicationSummary.SetValue(DocumentApplicationSummaryKeys.長期使用構造等であることの確認の要否, "True")
        doc.DiagramRoot.Rooms(2).BalconyAreas(DiagramRoom.BalconyAreaTypes.b) = "3.5"
        doc.DiagramRoot.Rooms(3).UnitThermalPrimaryEnergyStates = New DiagramRoom.UnitThermalPrimaryEnergyState With {.ShowPrimaryEnergy = True, .PrimaryEnergy = "12"}
        Dim group As Group = doc.UnitThermalPrimaryEnergy.Groups.Add()
        group.UnitList.AddRange({doc.DiagramRoot.Rooms(1), doc.DiagramRoot.Rooms(3)})
        ' Values set while group is DestGroup go to that group; DestGroup is cleared again before
        ' saving.
        doc.UnitThermalPrimaryEnergy.DestGroup = group
        doc.UnitThermalPrimaryEnergy.SetValue(DocumentUnitThermalPrimaryEnergyKeys.等級, "6")
        doc.UnitThermalPrimaryEnergy(DescriptionGroupKeys.グループ1)(DescriptionItemKeys.仕上表) = "True"
        doc.UnitThermalPrimaryEnergy.DestGroup = Nothing
        group.ModifyReasons.Add().OtherText = "理由"
        ' Converting makes a change-design project: afterwards BackupDiagramRoot holds the four
        ' rooms and ProjectFileMode is 変更, both checked after reopening.
        doc.ConvertModifyDesignDocument()
        Dim modifyRoom As ModifyRoom = doc.ModifyRooms.Add()
        ' The modify room pairs the backup copy of room 3 with the current one.
        modifyRoom.PreviousRoom = doc.BackupDiagramRoot.Rooms(3)
        modifyRoom.CurrentRoom = doc.DiagramRoot.Rooms(3)
        modifyRoom.ModifyItems.Add(WorkPageKeys.住戸_温熱環境_一次エネ)
        doc.RevisionHistories.Add().Type = RevisionHistoryTypeKeys.評価済み
        Dim first As String = TempFile(), second As String = TempFile()
        doc.FilePath = first
        doc.Save()
        doc.Close()

        Dim reopened As Document = documents.Add()
        reopened.Open(first)
        Assert.False(reopened.Modified)
        reopened.FilePath = second
        reopened.Save()
        reopened.Close()
        ' Saving the reopened document to a second file must give identical bytes, so opening and
        ' saving again neither loses nor reorders anything.
        Assert.Equal(File.ReadAllBytes(first), File.ReadAllBytes(second))

        Dim regroup As Group = reopened.UnitThermalPrimaryEnergy.Groups.Single()
        ' The group's second member must be the reopened document's own room object, so membership
        ' is rebuilt against the new diagram.
        Assert.Same(reopened.DiagramRoot.Rooms(3), regroup.UnitList(1))
        ' The group's stored values are read back only after it is activated.
        regroup.Activate()
        Assert.Equal(6, reopened.UnitThermalPrimaryEnergy.GetIntValue(DocumentUnitThermalPrimaryEnergyKeys.等級))
        Assert.Equal("True", reopened.UnitThermalPrimaryEnergy(DescriptionGroupKeys.グループ1)(DescriptionItemKeys.仕上表))
        Assert.Same(reopened.DiagramRoot.Rooms(3), reopened.ModifyRooms.TryCurrentRoomItem(reopened.DiagramRoot.Rooms(3)).CurrentRoom)
        Assert.Equal(ProjectFileModeKeys.変更, reopened.Properties.ProjectFileMode)
        Assert.Equal("テスト" & vbCrLf & "棟", reopened.Properties.SubjectName)
        Assert.Equal(4, reopened.BackupDiagramRoot.Rooms.Count)
        File.Delete(first)
        File.Delete(second)
    End Sub

    <Fact>
    Public Sub GroupImportTakesTheRoomsOfTheTargetDocument()
        Dim documents As New Documents(Nothing)
        Dim source As Document = NewDocument(documents), target As Document = NewDocument(documents)
        Dim group As Group = source.UnitSecurity.Groups.Add()
        group.UnitList.Add(source.DiagramRoot.Rooms(2))
        group.DataDictionary(1) = "x"
        Dim copy As Group = target.UnitSecurity.Groups.Add()
        copy.Import(group)
        ' Import maps the source group's rooms onto the target document's rooms rather than
        ' keeping the source's objects.
        Assert.Same(target.DiagramRoot.Rooms(2), copy.UnitList.Single())
        Assert.Same(copy, target.UnitSecurity.FindRoom(target.DiagramRoot.Rooms(2)))
        Assert.Equal("x", copy.DataDictionary(1))
    End Sub

    <Fact>
    Public Sub FirstOfNoModifyRoomsIsNothing()
        ' ModifyRooms.First gives Nothing on an empty collection, unlike LINQ's First, which
        ' throws.
        Assert.Null(New Documents(Nothing).Add().ModifyRooms.First())
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAProjectFileDoesNotOpen()
        Dim path As String = TempFile()
        ' Content that is not a project file must make Open throw InvalidDataException.
        File.WriteAllText(path, "<other/>")
        Dim doc As Document = New Documents(Nothing).Add()
        Assert.Throws(Of InvalidDataException)(Sub() doc.Open(path))
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub AnOpenFileOpensReadOnlyElsewhereUntilUnlocked()
        Dim documents As New Documents(Nothing)
        Dim path As String = TempFile()
        Dim doc As Document = documents.Add()
        doc.FilePath = path
        ' Saving leaves the file locked by doc, so a second Open of the same path comes back
        ' read-only.
        doc.Save()
        Dim other As Document = documents.Add()
        other.Open(path)
        Assert.True(other.FileReadOnly)
        ' Once the lock is released, a further Open gets write access.
        doc.UnLockDocumentFile()
        Dim third As Document = documents.Add()
        third.Open(path)
        Assert.False(third.FileReadOnly)
        third.Close()
        File.Delete(path)
    End Sub
End Class
