Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports FENLANIX.AST
Imports Belsara.FixedDataObjects

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 物件ファイル（XML）の読み書きです。
''' FENLANIXProject の下に Properties（物件の属性）、Diagram と BackupDiagram（Floor の下の Room）、
''' EvaluationItem（選択された性能表示項目）、ページごとの Document（Data と Description、グループのページは Group）、
''' ModifyRoom、RevisionHistory を置きます。列挙値は名前で、住戸は Key で書きます。
''' </summary>
Friend Class ProjectFile

    ''' <summary>
    ''' Read rejects any file whose document element has a different name.
    ''' </summary>
    Private Const RootName As String = "FENLANIXProject"

    ''' <summary>物件を物件ファイルの内容（UTF-8）にします。</summary>
    Friend Shared Function ToBytes(document As Document) As Byte()
        ' The whole file is built in memory as an XmlDocument and serialized only at the end.
        Dim xml As New XmlDocument()
        Dim root As XmlElement = AddElement(xml, RootName)
        ' Reflection turns every writable simple property of Properties into an attribute.
        WriteAttributes(AddElement(root, "Properties"), document.Properties)
        WriteDiagram(AddElement(root, "Diagram"), document.DiagramRoot)
        ' Both diagrams are saved because ModifyRoom points into each: PreviousRoom and
        ' ConnectedDiagramRoom into the backup, and CurrentRoom into the current diagram.
        WriteDiagram(AddElement(root, "BackupDiagram"), document.BackupDiagramRoot)
        ' These EvaluationItem elements sit directly under the root. Read's SelectNodes on the
        ' root matches only direct children, so they stay apart from the room-level ones.
        WriteStates(root, document.EvaluationItemSelectedStates)
        For Each pair As KeyValuePair(Of String, DocumentBase) In document.SubDocuments
            Dim pageElement As XmlElement = AddElement(root, "Document")
            ' The page's key in SubDocuments is its name. Read uses it to find the same page and
            ' skips names it does not know.
            pageElement.SetAttribute("Name", pair.Key)
            WriteData(pageElement, pair.Value.BaseDataDictionary)
            WriteDescriptions(pageElement, pair.Value.BaseDescriptions)
            Dim unitPage As GroupDocumentBase = TryCast(pair.Value, GroupDocumentBase)
            ' Only GroupDocumentBase pages carry groups; other pages stop here.
            If unitPage Is Nothing Then Continue For
            For Each group As Group In unitPage.Groups
                Dim groupElement As XmlElement = AddElement(pageElement, "Group")
                groupElement.SetAttribute("Key", group.Key.ToString())
                groupElement.SetAttribute("Number", group.Number.ToString())
                ' Only Editable, Summary and Status are writable simple properties of Group. Key
                ' and Number are read-only, so they are written explicitly above.
                WriteAttributes(groupElement, group)
                ' Room keys joined by commas, for example keys 3 and 7 give "3,7". An empty group
                ' gives an empty string.
                groupElement.SetAttribute("Units", String.Join(",", group.UnitList.Select(Function(r) r.Key)))
                WriteData(groupElement, group.DataDictionary)
                For Each reason As GroupModifyReason In group.ModifyReasons
                    WriteAttributes(AddElement(groupElement, "ModifyReason"), reason)
                Next
            Next
        Next
        For Each room As ModifyRoom In document.ModifyRooms
            Dim roomElement As XmlElement = AddElement(root, "ModifyRoom")
            ' Room references are not simple types, so WriteAttributes skips them and writes only
            ' Status and the delivery numbers. The keys are written by hand below.
            WriteAttributes(roomElement, room)
            ' Nothing references are left out, and FindRoom reads a missing attribute back as
            ' Nothing.
            If room.ConnectedDiagramRoom IsNot Nothing Then roomElement.SetAttribute("ConnectedDiagramRoom", room.ConnectedDiagramRoom.Key.ToString())
            If room.PreviousRoom IsNot Nothing Then roomElement.SetAttribute("PreviousRoom", room.PreviousRoom.Key.ToString())
            If room.CurrentRoom IsNot Nothing Then roomElement.SetAttribute("CurrentRoom", room.CurrentRoom.Key.ToString())
            ' String.Join calls ToString on each value, so names are written, for example
            ' "住戸_防犯,住戸_維持管理".
            roomElement.SetAttribute("ModifyItems", String.Join(",", room.ModifyItems))
        Next
        For Each history As RevisionHistory In document.RevisionHistories
            WriteAttributes(AddElement(root, "RevisionHistory"), history)
        Next
        ' Produces indented UTF-8 with no byte-order mark. Entitize writes newline characters as
        ' character references.
        Dim settings As New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False), .NewLineHandling = NewLineHandling.Entitize}
        Using stream As New MemoryStream()
            Using writer As XmlWriter = XmlWriter.Create(stream, settings)
                ' The writer is disposed before ToArray so all buffered output has reached the
                ' stream.
                xml.Save(writer)
            End Using
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>物件ファイルの内容を新しい物件に読み込みます。</summary>
    Friend Shared Sub Read(document As Document, xml As XmlDocument)
        Dim root As XmlElement = xml.DocumentElement
        ' A missing or differently named root throws before anything in document is changed.
        If root Is Nothing OrElse root.Name <> RootName Then Throw New InvalidDataException("物件ファイルではありません。")
        ' Properties is optional; without it, document.Properties keeps its current values.
        If root("Properties") IsNot Nothing Then ReadAttributes(root("Properties"), document.Properties)
        ' Diagrams are read before pages and modify rooms because group units and ModifyRoom
        ' references are resolved by room key against them. A missing element leaves that diagram
        ' unchanged.
        ReadDiagram(root("Diagram"), document.DiagramRoot)
        ReadDiagram(root("BackupDiagram"), document.BackupDiagramRoot)
        ' Each matching element sets Selected to True in the pre-filled collection. Enum.Parse
        ' throws on an unknown name.
        ReadStates(root, document.EvaluationItemSelectedStates)
        For Each pageElement As XmlElement In root.SelectNodes("Document")
            Dim page As DocumentBase = Nothing
            ' Unknown page names are skipped, so a file with extra pages still loads.
            If Not document.SubDocuments.TryGetValue(pageElement.GetAttribute("Name"), page) Then Continue For
            ' ReadData assigns by key: stored keys overwrite, and other keys keep their current
            ' values.
            ReadData(pageElement, page.BaseDataDictionary)
            For Each descriptionElement As XmlElement In pageElement.SelectNodes("Description")
                ' The Group and Item names are parsed back to enums, and the text is assigned as a
                ' String through the page's indexers, whatever type the saved value had.
                page(CType([Enum].Parse(GetType(DescriptionGroupKeys), descriptionElement.GetAttribute("Group")), DescriptionGroupKeys))(CType([Enum].Parse(GetType(DescriptionItemKeys), descriptionElement.GetAttribute("Item")), DescriptionItemKeys)) = descriptionElement.InnerText
            Next
            Dim unitPage As GroupDocumentBase = TryCast(page, GroupDocumentBase)
            If unitPage Is Nothing Then Continue For
            For Each groupElement As XmlElement In pageElement.SelectNodes("Group")
                ' The Friend Add restores the saved Key and Number. It may set Status to 変更設計, and
                ' ReadAttributes then replaces that with the saved Status.
                Dim group As Group = unitPage.Groups.Add(CInt(groupElement.GetAttribute("Key")), CInt(groupElement.GetAttribute("Number")))
                ReadAttributes(groupElement, group)
                ' RemoveEmptyEntries makes an empty or missing Units attribute, which GetAttribute
                ' returns as "", yield no rooms.
                For Each key As String In groupElement.GetAttribute("Units").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                    ' Units resolve only against the current diagram. A key for which the lookup
                    ' gives Nothing is dropped.
                    Dim room As DiagramRoom = document.DiagramRoot.Rooms(CInt(key))
                    If room IsNot Nothing Then group.UnitList.Add(room)
                Next
                ReadData(groupElement, group.DataDictionary)
                For Each reasonElement As XmlElement In groupElement.SelectNodes("ModifyReason")
                    ' Each ModifyReason element fills a fresh reason from its ModifyReason and
                    ' OtherText attributes.
                    ReadAttributes(reasonElement, group.ModifyReasons.Add())
                Next
            Next
        Next
        For Each roomElement As XmlElement In root.SelectNodes("ModifyRoom")
            Dim room As ModifyRoom = document.ModifyRooms.Add()
            ' Status and the delivery numbers come from attributes; the references are resolved
            ' below.
            ReadAttributes(roomElement, room)
            ' Each reference is resolved against the diagram it was written from: the backup
            ' diagram for these two and the current one for CurrentRoom.
            room.ConnectedDiagramRoom = FindRoom(roomElement, "ConnectedDiagramRoom", document.BackupDiagramRoot)
            room.PreviousRoom = FindRoom(roomElement, "PreviousRoom", document.BackupDiagramRoot)
            room.CurrentRoom = FindRoom(roomElement, "CurrentRoom", document.DiagramRoot)
            For Each key As String In roomElement.GetAttribute("ModifyItems").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                ' Each name is parsed back to a WorkPageKeys value; an unknown name throws.
                room.ModifyItems.Add(CType([Enum].Parse(GetType(WorkPageKeys), key), WorkPageKeys))
            Next
        Next
        For Each historyElement As XmlElement In root.SelectNodes("RevisionHistory")
            ' Histories are appended in file order.
            ReadAttributes(historyElement, document.RevisionHistories.Add())
        Next
    End Sub

    ''' <summary>source の住戸構成図を target に写します。</summary>
    Friend Shared Sub CopyDiagram(source As DiagramRoot, target As DiagramRoot)
        ' Copies through a throwaway XML element, so target gets rooms with the same keys and
        ' attributes but as separate objects.
        Dim element As XmlElement = AddElement(New XmlDocument(), "Diagram")
        WriteDiagram(element, source)
        ' target is cleared first because ReadDiagram only adds floors and rooms.
        target.Clear()
        ReadDiagram(element, target)
    End Sub

    Private Shared Sub WriteDiagram(element As XmlElement, diagram As DiagramRoot)
        For Each floor As DiagramFloor In diagram.Floors
            Dim floorElement As XmlElement = AddElement(element, "Floor")
            floorElement.SetAttribute("Text", floor.Text)
            ' Each room is written under the floor it references, in Rooms order.
            For Each room As DiagramRoom In diagram.Rooms.Where(Function(r) r.Floor Is floor)
                Dim roomElement As XmlElement = AddElement(floorElement, "Room")
                roomElement.SetAttribute("Key", room.Key.ToString())
                ' Valid and Maisonette are written here; ReadDiagram sets the backing fields
                ' directly.
                roomElement.SetAttribute("Valid", room.IsValidUnit.ToString())
                roomElement.SetAttribute("Maisonette", room.IsMaisonetteUnit().ToString())
                ' Then come any writable simple properties of the room.
                WriteAttributes(roomElement, room)
                WriteStates(roomElement, room.EvaluationItemSelectedStates)
                ' Each thermal state object is optional and gets a child element only when
                ' present.
                If room.UnitThermalEvaluationStates IsNot Nothing Then WriteAttributes(AddElement(roomElement, "UnitThermalEvaluationStates"), room.UnitThermalEvaluationStates)
                If room.UnitThermalInsulationStates IsNot Nothing Then WriteAttributes(AddElement(roomElement, "UnitThermalInsulationStates"), room.UnitThermalInsulationStates)
                If room.UnitThermalPrimaryEnergyStates IsNot Nothing Then WriteAttributes(AddElement(roomElement, "UnitThermalPrimaryEnergyStates"), room.UnitThermalPrimaryEnergyStates)
            Next
        Next
    End Sub

    Private Shared Sub ReadDiagram(element As XmlElement, diagram As DiagramRoot)
        If element Is Nothing Then Return
        For Each floorElement As XmlElement In element.SelectNodes("Floor")
            ' Floors are recreated in file order from their Text.
            Dim floor As DiagramFloor = diagram.Floors.Add(floorElement.GetAttribute("Text"))
            For Each roomElement As XmlElement In floorElement.SelectNodes("Room")
                ' Rooms keep their saved Key so references elsewhere in the file resolve to them.
                Dim room As DiagramRoom = diagram.Rooms.Add(floor, CInt(roomElement.GetAttribute("Key")))
                ' The defaults differ. A missing Valid attribute means valid, since only "False"
                ' clears it. Maisonette is set only by exactly "True", which matches
                ' Boolean.ToString.
                room._isValidUnit = roomElement.GetAttribute("Valid") <> "False"
                room._isMaisonetteUnit = roomElement.GetAttribute("Maisonette") = "True"
                ReadAttributes(roomElement, room)
                ' The room's own EvaluationItem children are read into its own states.
                ReadStates(roomElement, room.EvaluationItemSelectedStates)
                If roomElement("UnitThermalEvaluationStates") IsNot Nothing Then
                    ' A state object is created only when its element exists; otherwise the
                    ' property is left as it was.
                    room.UnitThermalEvaluationStates = New DiagramRoom.UnitThermalEvaluationState()
                    ReadAttributes(roomElement("UnitThermalEvaluationStates"), room.UnitThermalEvaluationStates)
                End If
                If roomElement("UnitThermalInsulationStates") IsNot Nothing Then
                    room.UnitThermalInsulationStates = New DiagramRoom.UnitThermalInsulationState()
                    ReadAttributes(roomElement("UnitThermalInsulationStates"), room.UnitThermalInsulationStates)
                End If
                If roomElement("UnitThermalPrimaryEnergyStates") IsNot Nothing Then
                    room.UnitThermalPrimaryEnergyStates = New DiagramRoom.UnitThermalPrimaryEnergyState()
                    ReadAttributes(roomElement("UnitThermalPrimaryEnergyStates"), room.UnitThermalPrimaryEnergyStates)
                End If
            Next
        Next
    End Sub

    ''' <summary>選択されている項目だけを書きます。</summary>
    Private Shared Sub WriteStates(element As XmlElement, states As EvaluationItemSelectedStateCollection)
        ' Only True entries are written, in key value order. Unselected items leave no element and
        ' read back as the default False.
        For Each pair In states.Where(Function(s) s.Value.Selected).OrderBy(Function(s) s.Key)
            AddElement(element, "EvaluationItem").SetAttribute("Key", pair.Key.ToString())
        Next
    End Sub

    Private Shared Sub ReadStates(element As XmlElement, states As EvaluationItemSelectedStateCollection)
        For Each stateElement As XmlElement In element.SelectNodes("EvaluationItem")
            ' Indexing by the parsed key relies on the collection holding every enum value from
            ' its constructor.
            states(CType([Enum].Parse(GetType(EvaluationItemTypeKeys), stateElement.GetAttribute("Key")), EvaluationItemTypeKeys)).Selected = True
        Next
    End Sub

    Private Shared Sub WriteData(element As XmlElement, data As Dictionary(Of Integer, String))
        ' Sorted by integer key for output that stays stable between saves: keys 100 and 1 are
        ' written as 1, then 100.
        For Each pair In data.OrderBy(Function(d) d.Key)
            Dim dataElement As XmlElement = AddElement(element, "Data")
            dataElement.SetAttribute("Key", pair.Key.ToString())
            ' Values go in element text rather than attributes.
            dataElement.InnerText = pair.Value
        Next
    End Sub

    Private Shared Sub WriteDescriptions(element As XmlElement, descriptions As Dictionary(Of DescriptionGroupKeys, Dictionary(Of DescriptionItemKeys, Object)))
        ' Sorted by group, then by item key, for stable output.
        For Each group In descriptions.OrderBy(Function(d) d.Key)
            For Each pair In group.Value.OrderBy(Function(d) d.Key)
                Dim descriptionElement As XmlElement = AddElement(element, "Description")
                descriptionElement.SetAttribute("Group", group.Key.ToString())
                descriptionElement.SetAttribute("Item", pair.Key.ToString())
                ' Values are converted with the invariant culture; Read puts back only the string.
                descriptionElement.InnerText = Convert.ToString(pair.Value, CultureInfo.InvariantCulture)
            Next
        Next
    End Sub

    Private Shared Sub ReadData(element As XmlElement, data As Dictionary(Of Integer, String))
        For Each dataElement As XmlElement In element.SelectNodes("Data")
            ' Assignment rather than Add, so when Key elements repeat, the last value wins.
            data(CInt(dataElement.GetAttribute("Key"))) = dataElement.InnerText
        Next
    End Sub

    Private Shared Function FindRoom(element As XmlElement, name As String, diagram As DiagramRoot) As DiagramRoom
        ' A missing attribute means the reference was Nothing when written.
        If Not element.HasAttribute(name) Then Return Nothing
        ' The key is looked up in the diagram passed in, so the same number can give different
        ' rooms in the current and backup diagrams.
        Return diagram.Rooms(CInt(element.GetAttribute(name)))
    End Function

    ''' <summary>
    ''' 値の型が文字列・数値・真偽値・日付・列挙のプロパティを属性に、列挙で添字を取るプロパティを
    ''' プロパティ名の要素（添字の名前の属性）に書きます。
    ''' </summary>
    Private Shared Sub WriteAttributes(element As XmlElement, target As Object)
        ' Every public property of the runtime type is considered, including inherited ones.
        For Each p As PropertyInfo In target.GetType().GetProperties()
            ' Read-only properties and properties of other types are skipped. That is why Key,
            ' Number, lists and room references are written separately by the callers.
            If Not p.CanWrite OrElse Not IsSimple(p.PropertyType) Then Continue For
            Dim indexes As ParameterInfo() = p.GetIndexParameters()
            If indexes.Length = 0 Then
                ' Example: Editable True becomes Editable="True", and Summary becomes an attribute
                ' holding its text.
                element.SetAttribute(p.Name, ToText(p.GetValue(target, Nothing)))
            ElseIf indexes.Length = 1 AndAlso indexes(0).ParameterType.IsEnum Then
                Dim indexedElement As XmlElement = AddElement(element, p.Name)
                ' Every enum value is written, so the getter must accept each of them.
                For Each index As Object In [Enum].GetValues(indexes(0).ParameterType)
                    indexedElement.SetAttribute(index.ToString(), ToText(p.GetValue(target, {index})))
                Next
            End If
        Next
    End Sub

    Private Shared Sub ReadAttributes(element As XmlElement, target As Object)
        For Each p As PropertyInfo In target.GetType().GetProperties()
            If Not p.CanWrite OrElse Not IsSimple(p.PropertyType) Then Continue For
            Dim indexes As ParameterInfo() = p.GetIndexParameters()
            If indexes.Length = 0 Then
                ' When the attribute is missing, the property keeps its current value, so defaults
                ' remain for files that lack it.
                If element.HasAttribute(p.Name) Then p.SetValue(target, FromText(element.GetAttribute(p.Name), p.PropertyType), Nothing)
            ElseIf indexes.Length = 1 AndAlso indexes(0).ParameterType.IsEnum AndAlso element(p.Name) IsNot Nothing Then
                For Each index As Object In [Enum].GetValues(indexes(0).ParameterType)
                    ' Attribute names are the enum member names, matching what WriteAttributes
                    ' produced.
                    If element(p.Name).HasAttribute(index.ToString()) Then p.SetValue(target, FromText(element(p.Name).GetAttribute(index.ToString()), p.PropertyType), {index})
                Next
            End If
        Next
    End Sub

    Private Shared Function IsSimple(type As Type) As Boolean
        ' Integer is the only numeric type, so a Long or Double property is neither written nor
        ' read.
        Return type Is GetType(String) OrElse type Is GetType(Boolean) OrElse type Is GetType(Integer) OrElse type Is GetType(Date) OrElse type.IsEnum
    End Function

    Private Shared Function ToText(value As Object) As String
        ' Dates use the invariant sortable "s" pattern, so a file reads back the same under any
        ' culture.
        If TypeOf value Is Date Then Return CDate(value).ToString("s", CultureInfo.InvariantCulture)
        ' Booleans become "True" or "False" and enums become their names, which is what FromText
        ' and ReadDiagram expect.
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function FromText(text As String, type As Type) As Object
        ' Parsing is case-sensitive, and an unknown name throws.
        If type.IsEnum Then Return [Enum].Parse(type, text)
        If type Is GetType(Date) Then Return Date.Parse(text, CultureInfo.InvariantCulture)
        ' Handles String, Boolean and Integer, for example "True" to True and "12" to 12.
        Return Convert.ChangeType(text, type, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function AddElement(parent As XmlNode, name As String) As XmlElement
        ' XmlDocument.OwnerDocument is Nothing, so a document parent is used as its own element
        ' factory, while an element parent uses its OwnerDocument.
        Dim document As XmlDocument = If(TryCast(parent, XmlDocument), parent.OwnerDocument)
        ' The first element appended to an XmlDocument becomes its root, which ToBytes and
        ' CopyDiagram rely on.
        Return CType(parent.AppendChild(document.CreateElement(name)), XmlElement)
    End Function
End Class

End Namespace
