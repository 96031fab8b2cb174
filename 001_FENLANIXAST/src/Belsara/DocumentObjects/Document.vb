Imports System.IO
Imports FENLANIX.AST
Imports Belsara.FixedDataObjects

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' 物件（物件ファイル1つ分のデータ）です。開いている間は物件ファイルをロックし、
''' 他のプログラムがロックしているファイルは読み取り専用で開きます。
''' </summary>
Public Class Document

    ''' <summary>ロックに使う位置（ファイルの内容の外）</summary>
    Private Const LockPosition As Long = 1L << 40

    ''' <summary>
    ''' The collection this document belongs to. When it is Nothing, Root returns Nothing and Close
    ''' only releases the file.
    ''' </summary>
    Private ReadOnly _owner As Documents
    ''' <summary>
    ''' A backing field is needed because the ApplicationLiquefaction property returns Nothing while
    ''' the page is empty.
    ''' </summary>
    Private ReadOnly _applicationLiquefaction As DocumentApplicationLiquefaction
    ''' <summary>
    ''' The read-write handle that holds the lock, and the one Save writes through. It is Nothing
    ''' for new, read-only or closed documents.
    ''' </summary>
    Private _fileStream As FileStream
    ''' <summary>
    ''' True when Open could not lock the file. Save clears it, and so does assigning a different
    ''' FilePath.
    ''' </summary>
    Private _fileReadOnly As Boolean
    Private _filePath As String = ""
    ''' <summary>
    ''' The serialized image at the last open or save. Modified compares the current image with it.
    ''' </summary>
    Private _savedImage As Byte()

    Friend Sub New(owner As Documents)
        Me._owner = owner
        Me.Properties = New DocumentProperties()
        Me.WorkPages = New WorkPageCollection(Me)
        Me.DiagramRoot = New DiagramRoot(Me)
        Me.BackupDiagramRoot = New DiagramRoot(Me)
        Me.ModifyRooms = New ModifyRoomCollection(Me)
        ' Register adds each page to SubDocuments under its property name, via NameOf. Renaming a
        ' property therefore changes the name its page is found under.
        Me.ApplicationSummary = Register(NameOf(ApplicationSummary), New DocumentApplicationSummary(Me))
        Me.ApplicationBuilding = Register(NameOf(ApplicationBuilding), New DocumentApplicationBuilding(Me))
        Me.ApplicationConstructionOutline = Register(NameOf(ApplicationConstructionOutline), New DocumentApplicationConstructionOutline(Me))
        Me.ApplicationChangeOutline = Register(NameOf(ApplicationChangeOutline), New DocumentApplicationChangeOutline(Me))
        ' Stored in the field rather than through the property, whose getter hides an empty page.
        Me._applicationLiquefaction = Register(NameOf(ApplicationLiquefaction), New DocumentApplicationLiquefaction(Me))
        Me.BuildingStructureReinforceConcrete = Register(NameOf(BuildingStructureReinforceConcrete), New DocumentBase(Me))
        Me.BuildingStructureSteel = Register(NameOf(BuildingStructureSteel), New DocumentBase(Me))
        Me.BuildingStructureWooden = Register(NameOf(BuildingStructureWooden), New DocumentBase(Me))
        Me.BuildingFire = Register(NameOf(BuildingFire), New DocumentBase(Me))
        Me.BuildingDeterioration = Register(NameOf(BuildingDeterioration), New DocumentBase(Me))
        Me.BuildingMaintenance = Register(NameOf(BuildingMaintenance), New DocumentBase(Me))
        Me.BuildingRenewal = Register(NameOf(BuildingRenewal), New DocumentBase(Me))
        ' GroupDocumentBase pages also go into UnitDocuments under their DisplayItemKey. Two pages
        ' with the same key make Dictionary.Add throw during construction.
        Me.UnitFireSensorAlarm = Register(NameOf(UnitFireSensorAlarm), New GroupDocumentBase(Me, WorkPageKeys.住戸_火災_感知警報_自住戸))
        Me.UnitFireSensorAlarmOther = Register(NameOf(UnitFireSensorAlarmOther), New GroupDocumentBase(Me, WorkPageKeys.住戸_火災_感知警報_他住戸))
        Me.UnitFireSafetySmoke = Register(NameOf(UnitFireSafetySmoke), New GroupDocumentBase(Me, WorkPageKeys.住戸_火災_排煙形式))
        Me.UnitFireSafetyShape = Register(NameOf(UnitFireSafetyShape), New GroupDocumentBase(Me, WorkPageKeys.住戸_火災_平面形状))
        Me.UnitFireEscape = Register(NameOf(UnitFireEscape), New GroupDocumentBase(Me, WorkPageKeys.住戸_火災_脱出対策))
        Me.UnitFireRank = Register(NameOf(UnitFireRank), New GroupDocumentBase(Me, WorkPageKeys.住戸_火災_耐火等級))
        Me.UnitMaintenance = Register(NameOf(UnitMaintenance), New GroupDocumentBase(Me, WorkPageKeys.住戸_維持管理))
        Me.UnitRenewal = Register(NameOf(UnitRenewal), New DocumentUnitRenewal(Me))
        Me.UnitThermalInsulation = Register(NameOf(UnitThermalInsulation), New DocumentUnitThermalInsulation(Me))
        Me.UnitThermalPrimaryEnergy = Register(NameOf(UnitThermalPrimaryEnergy), New DocumentUnitThermalPrimaryEnergy(Me))
        Me.UnitAirFormaldehyde = Register(NameOf(UnitAirFormaldehyde), New GroupDocumentBase(Me, WorkPageKeys.住戸_空気_ホルムアルデヒド))
        Me.UnitAirVentilation = Register(NameOf(UnitAirVentilation), New GroupDocumentBase(Me, WorkPageKeys.住戸_空気_換気))
        Me.UnitLightEnvironment = Register(NameOf(UnitLightEnvironment), New DocumentUnitLightEnvironment(Me))
        Me.UnitOldPersonExclusive = Register(NameOf(UnitOldPersonExclusive), New GroupDocumentBase(Me, WorkPageKeys.住戸_高齢者_専用))
        Me.UnitOldPersonCommon = Register(NameOf(UnitOldPersonCommon), New GroupDocumentBase(Me, WorkPageKeys.住戸_高齢者_共用))
        Me.UnitSecurity = Register(NameOf(UnitSecurity), New GroupDocumentBase(Me, WorkPageKeys.住戸_防犯))
        Me.UnitSoundHeavyFloor = Register(NameOf(UnitSoundHeavyFloor), New DocumentUnitSoundHeavyFloor(Me))
        Me.UnitSoundLightFloor = Register(NameOf(UnitSoundLightFloor), New DocumentUnitSoundLightFloor(Me))
        Me.UnitSoundWall = Register(NameOf(UnitSoundWall), New GroupDocumentBase(Me, WorkPageKeys.住戸_音_界壁))
        Me.UnitSoundOpening = Register(NameOf(UnitSoundOpening), New GroupDocumentBase(Me, WorkPageKeys.住戸_音_外壁開口部))
        Me.LongTermApplication = Register(NameOf(LongTermApplication), New DocumentBase(Me))
        Me.LongTermDeterioration = Register(NameOf(LongTermDeterioration), New DocumentBase(Me))
        Me.LongTermEarthquake = Register(NameOf(LongTermEarthquake), New DocumentBase(Me))
        Me.LongTermVariability = Register(NameOf(LongTermVariability), New DocumentLongTermVariability(Me))
        Me.LongTermMaintenance = Register(NameOf(LongTermMaintenance), New DocumentBase(Me))
        Me.LongTermOldPerson = Register(NameOf(LongTermOldPerson), New DocumentBase(Me))
        Me.LongTermEco = Register(NameOf(LongTermEco), New DocumentBase(Me))
        Me.LastSelfEvaluationTableBuilding = Register(NameOf(LastSelfEvaluationTableBuilding), New DocumentBase(Me))
        Me.LastSelfEvaluationTables = Register(NameOf(LastSelfEvaluationTables), New DocumentBase(Me))
        Me.SubLastSelfEvaluationTableBuilding = Register(NameOf(SubLastSelfEvaluationTableBuilding), New DocumentBase(Me))
        Me.SubLastSelfEvaluationTables = Register(NameOf(SubLastSelfEvaluationTables), New DocumentBase(Me))
        ' Taken after every page exists, so a fresh document reports Modified as False until
        ' something changes.
        Me._savedImage = ProjectFile.ToBytes(Me)
    End Sub

    ''' <summary>名前を付けてページを登録します（住戸のグループのページは UnitDocuments にも登録します）。</summary>
    Private Function Register(Of T As DocumentBase)(name As String, page As T) As T
        ' Dictionary.Add throws on a repeated name, so each name can be registered only once.
        Me.SubDocuments.Add(name, page)
        Dim unitPage As GroupDocumentBase = TryCast(page, GroupDocumentBase)
        ' TryCast also catches subclasses of GroupDocumentBase, so they too become reachable
        ' through the default Item property.
        If unitPage IsNot Nothing Then Me.UnitDocuments.Add(unitPage.DisplayItemKey, unitPage)
        Return page
    End Function

    ''' <summary>物件ファイルの拡張子</summary>
    Public Shared ReadOnly Property DefaultFileExtension As String = "fnx"

    Public ReadOnly Property Root As Root
        Get
            Return If(Me._owner Is Nothing, Nothing, Me._owner.Root)
        End Get
    End Property

    ''' <summary>ファイル名（新規の物件は「無題」）</summary>
    Public ReadOnly Property Text As String
        Get
            ' Path.GetFileName keeps the extension; for example, x\y.fnx gives "y.fnx".
            Return If(Me.FilePath = "", "無題", Path.GetFileName(Me.FilePath))
        End Get
    End Property

    ''' <summary>物件ファイルのパス（新規の物件は ""）。別のパスにすると読み取り専用でなくなります。</summary>
    Public Property FilePath As String
        Get
            Return Me._filePath
        End Get
        Set(value As String)
            ' The old path is compared before it is overwritten. Open and Save set _fileReadOnly
            ' themselves right after assigning FilePath, so this reset matters for other callers.
            If value <> Me._filePath Then Me._fileReadOnly = False
            Me._filePath = value
        End Set
    End Property

    ''' <summary>読み取り専用で開いたかどうか</summary>
    Public ReadOnly Property FileReadOnly As Boolean
        Get
            Return Me._fileReadOnly
        End Get
    End Property

    Public ReadOnly Property Properties As DocumentProperties
    Public ReadOnly Property WorkPages As WorkPageCollection

    Public ReadOnly Property ActiveWorkPage As WorkPage
        Get
            Return Me.WorkPages.ActiveItem
        End Get
    End Property

    ''' <summary>住戸構成図</summary>
    Public ReadOnly Property DiagramRoot As DiagramRoot
    ''' <summary>変更設計を始めたときの住戸構成図</summary>
    Public ReadOnly Property BackupDiagramRoot As DiagramRoot

    ''' <summary>住戸（有効な住戸）</summary>
    Public ReadOnly Property DwellingUnits As List(Of DiagramRoom)
        Get
            ' ToList builds a new list on each read, so adding to or removing from it does not
            ' change DiagramRoot.Rooms.
            Return Me.DiagramRoot.Rooms.ToValidUnits().ToList()
        End Get
    End Property

    Public ReadOnly Property ModifyRooms As ModifyRoomCollection
    Public ReadOnly Property RevisionHistories As New RevisionHistoryCollection()
    ''' <summary>物件で選択された性能表示項目</summary>
    Public ReadOnly Property EvaluationItemSelectedStates As New EvaluationItemSelectedStateCollection()
    ''' <summary>住戸のグループのページ（ページの WorkPageKeys ごと）</summary>
    Public ReadOnly Property UnitDocuments As New Dictionary(Of WorkPageKeys, GroupDocumentBase)
    ''' <summary>すべてのページ（物件ファイル内の名前ごと）</summary>
    Friend ReadOnly Property SubDocuments As New Dictionary(Of String, DocumentBase)

    ''' <summary>住戸のグループのページ。無いキーは Nothing です。</summary>
    Public ReadOnly Default Property Item(key As WorkPageKeys) As GroupDocumentBase
        Get
            ' Requests for 住戸_光視_開口部 are answered with the page registered for 住戸_光視環境.
            If key = WorkPageKeys.住戸_光視_開口部 Then key = WorkPageKeys.住戸_光視環境
            Dim page As GroupDocumentBase = Nothing
            ' A missing key leaves page as Nothing instead of throwing.
            Me.UnitDocuments.TryGetValue(key, page)
            Return page
        End Get
    End Property

    Public ReadOnly Property ApplicationSummary As DocumentApplicationSummary
    Public ReadOnly Property ApplicationBuilding As DocumentApplicationBuilding
    Public ReadOnly Property ApplicationConstructionOutline As DocumentApplicationConstructionOutline
    Public ReadOnly Property ApplicationChangeOutline As DocumentApplicationChangeOutline

    ''' <summary>地盤の液状化に関する情報（入力が無ければ Nothing）</summary>
    Public ReadOnly Property ApplicationLiquefaction As DocumentApplicationLiquefaction
        Get
            ' Callers must allow for Nothing, which they get until at least one value has been
            ' stored in this page.
            Return If(Me._applicationLiquefaction.DataDictionary.Count > 0, Me._applicationLiquefaction, Nothing)
        End Get
    End Property

    Public ReadOnly Property BuildingStructureReinforceConcrete As DocumentBase
    Public ReadOnly Property BuildingStructureSteel As DocumentBase
    Public ReadOnly Property BuildingStructureWooden As DocumentBase
    Public ReadOnly Property BuildingFire As DocumentBase
    Public ReadOnly Property BuildingDeterioration As DocumentBase
    Public ReadOnly Property BuildingMaintenance As DocumentBase
    Public ReadOnly Property BuildingRenewal As DocumentBase
    Public ReadOnly Property UnitFireSensorAlarm As GroupDocumentBase
    Public ReadOnly Property UnitFireSensorAlarmOther As GroupDocumentBase
    Public ReadOnly Property UnitFireSafetySmoke As GroupDocumentBase
    Public ReadOnly Property UnitFireSafetyShape As GroupDocumentBase
    Public ReadOnly Property UnitFireEscape As GroupDocumentBase
    Public ReadOnly Property UnitFireRank As GroupDocumentBase
    Public ReadOnly Property UnitMaintenance As GroupDocumentBase
    Public ReadOnly Property UnitRenewal As DocumentUnitRenewal
    Public ReadOnly Property UnitThermalInsulation As DocumentUnitThermalInsulation
    Public ReadOnly Property UnitThermalPrimaryEnergy As DocumentUnitThermalPrimaryEnergy
    Public ReadOnly Property UnitAirFormaldehyde As GroupDocumentBase
    Public ReadOnly Property UnitAirVentilation As GroupDocumentBase
    Public ReadOnly Property UnitLightEnvironment As DocumentUnitLightEnvironment
    Public ReadOnly Property UnitOldPersonExclusive As GroupDocumentBase
    Public ReadOnly Property UnitOldPersonCommon As GroupDocumentBase
    Public ReadOnly Property UnitSecurity As GroupDocumentBase
    Public ReadOnly Property UnitSoundHeavyFloor As DocumentUnitSoundHeavyFloor
    Public ReadOnly Property UnitSoundLightFloor As DocumentUnitSoundLightFloor
    Public ReadOnly Property UnitSoundWall As GroupDocumentBase
    Public ReadOnly Property UnitSoundOpening As GroupDocumentBase
    Public ReadOnly Property LongTermApplication As DocumentBase
    Public ReadOnly Property LongTermDeterioration As DocumentBase
    Public ReadOnly Property LongTermEarthquake As DocumentBase
    Public ReadOnly Property LongTermVariability As DocumentLongTermVariability
    Public ReadOnly Property LongTermMaintenance As DocumentBase
    Public ReadOnly Property LongTermOldPerson As DocumentBase
    Public ReadOnly Property LongTermEco As DocumentBase
    Public ReadOnly Property LastSelfEvaluationTableBuilding As DocumentBase
    Public ReadOnly Property LastSelfEvaluationTables As DocumentBase
    Public ReadOnly Property SubLastSelfEvaluationTableBuilding As DocumentBase
    Public ReadOnly Property SubLastSelfEvaluationTables As DocumentBase

    ''' <summary>申請書（申請者等の概要と建築物に関する事項）が入力されているかどうか</summary>
    Public Function IsApplicationInputted() As Boolean
        ' Only counts entries, not their content, so an entry holding "" still counts as input.
        Return Me.ApplicationSummary.DataDictionary.Count > 0 AndAlso Me.ApplicationBuilding.DataDictionary.Count > 0
    End Function

    ''' <summary>key の性能表示項目が物件で選択され、評価対象の住戸のどれかでも選択されているかどうか</summary>
    Public Function CheckEvaluationItemSelected(key As EvaluationItemTypeKeys) As Boolean
        ' Needs the document-level flag and also at least one unit from ToValidUnitsEx with the
        ' same key selected. With no units it is False.
        Return Me.EvaluationItemSelectedStates(key).Selected AndAlso
            Me.DiagramRoot.Rooms.ToValidUnitsEx().Any(Function(r) r.EvaluationItemSelectedStates(key).Selected)
    End Function

    ''' <summary>keys の性能表示項目のどれかが選択されているかどうか</summary>
    Public Function CheckEvaluationItemSelected(keys As List(Of EvaluationItemTypeKeys)) As Boolean
        ' An empty list gives False, and the check stops at the first selected key.
        Return keys.Any(Function(k) Me.CheckEvaluationItemSelected(k))
    End Function

    ''' <summary>長期使用構造等の設計内容を消去します。all が True のときは認定申請書も消去します。</summary>
    Public Sub ClearLongTerm(all As Boolean)
        ' The six design pages are always cleared. LongTermApplication is cleared only when all is
        ' True.
        For Each page As DocumentBase In {Me.LongTermDeterioration, Me.LongTermEarthquake, Me.LongTermVariability, Me.LongTermMaintenance, Me.LongTermOldPerson, Me.LongTermEco}
            page.Clear()
        Next
        If all Then Me.LongTermApplication.Clear()
    End Sub

    ''' <summary>
    ''' 天井点検口・床下点検口のシートの入力区分です（0: 入力なし、2: 入力不要）。
    ''' 点検口の有無を入力するページはこのプログラムに無いため、常に 0 です。
    ''' </summary>
    Public Function GetEnableLongTermInputCeilingSheet() As Integer
        Return 0
    End Function

    ''' <summary>modifyCount 回目の変更設計申請の物件ファイルのパス（同じフォルダーの「名前_変更n」）</summary>
    Public Function GetModifyDesignFileName(modifyCount As Integer) As String
        ' Strips a trailing _変更 plus digits, so conversions do not pile up. For example,
        ' 物件_変更2.fnx with modifyCount 3 gives 物件_変更3.fnx. An unsaved document gives 無題.
        Dim name As String = System.Text.RegularExpressions.Regex.Replace(Path.GetFileNameWithoutExtension(Me.Text), "_変更\d+$", "")
        ' GetFullPath resolves a relative FilePath against the current directory. An unsaved
        ' document gets folder "", so the result is a relative path.
        Dim folder As String = If(Me.FilePath = "", "", Path.GetDirectoryName(Path.GetFullPath(Me.FilePath)))
        Return Path.Combine(folder, name & "_変更" & modifyCount.ToString() & "." & DefaultFileExtension)
    End Function

    ''' <summary>
    ''' 変更設計申請の物件にします。今の住戸構成図を変更前の住戸構成図として残し、変更の回数を進めます。
    ''' </summary>
    Public Sub ConvertModifyDesignDocument()
        With Me.Properties
            .ProjectFileMode = ProjectFileModeKeys.変更
            ' The first conversion brings the count from 0 to 1, the number
            ' GetModifyDesignFileName takes.
            .ModifyCount += 1
            .Evaluated = False
            .RoomDecided = False
        End With
        ' As the summary states, the current diagram becomes the backup. Calling this again
        ' replaces the earlier backup.
        ProjectFile.CopyDiagram(Me.DiagramRoot, Me.BackupDiagramRoot)
    End Sub

    ''' <summary>
    ''' 物件ファイルを読み込みます。ファイルはロックし、ロックできなければ読み取り専用で開きます。
    ''' </summary>
    Public Sub Open(fileName As String)
        Dim stream As FileStream = Nothing
        Try
            ' Sharing failures (any IOException other than a missing file or folder) and access
            ' denial leave stream as Nothing, so the file is read unlocked. A missing file or
            ' folder still throws.
            stream = LockFile(fileName, FileMode.Open)
        Catch ex As IOException When Not (TypeOf ex Is FileNotFoundException OrElse TypeOf ex Is DirectoryNotFoundException)
        Catch ex As UnauthorizedAccessException
        End Try
        Try
            Dim xml As New XmlDocument() With {.PreserveWhitespace = True}
            If stream Is Nothing Then
                ' FileShare.ReadWrite lets this read succeed while another program holds the file
                ' open for writing.
                Using readStream As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    xml.Load(readStream)
                End Using
            Else
                xml.Load(stream)
            End If
            ' Everything up to here runs before the old lock is released. If loading throws,
            ' FilePath and the previous lock stay as they were.
            ProjectFile.Read(Me, xml)
        Catch
            ' Releases only the lock taken by this call. The bare Throw rethrows the original
            ' exception.
            If stream IsNot Nothing Then stream.Dispose()
            Throw
        End Try
        ' The old file is released only now. Reopening the path this document already locks fails
        ' against its own handle, so that file loads read-only.
        Me.UnLockDocumentFile()
        Me._fileStream = stream
        Me.FilePath = fileName
        ' Read-only exactly when no lock was obtained.
        Me._fileReadOnly = (stream Is Nothing)
        ' A new baseline, so a document that has just been opened reports no changes.
        Me._savedImage = ProjectFile.ToBytes(Me)
    End Sub

    ''' <summary>
    ''' 表示中の作業ページを格納して、fileName（省略すると FilePath）に保存します。パスが変わった場合は新しいファイルを
    ''' ロックします。保存できたときだけ FilePath を fileName にします。
    ''' </summary>
    Public Sub Save(Optional fileName As String = Nothing)
        ' Nothing means save in place. A new document's FilePath is "", so it needs an explicit
        ' fileName.
        If fileName Is Nothing Then fileName = Me.FilePath
        ' Stores the displayed page first, so its edits are in the image.
        Me.WorkPages.StorePage()
        ' FileStream.Name holds the full path, hence GetFullPath on the other side. The lock is
        ' taken again only when there is none or the target file differs.
        If Me._fileStream Is Nothing OrElse Me._fileStream.Name <> Path.GetFullPath(fileName) Then
            ' The new file is locked before the old lock is released, so a failure here keeps the
            ' old lock and state. OpenOrCreate creates a missing file.
            Dim stream As FileStream = LockFile(fileName, FileMode.OpenOrCreate)
            Me.UnLockDocumentFile()
            Me._fileStream = stream
        End If
        Dim version = CType(GetType(Document).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False).FirstOrDefault(), Reflection.AssemblyInformationalVersionAttribute)
        If version IsNot Nothing Then Me.Properties.VersionOfLastSaved = version.InformationalVersion
        ' Serialized after the version is set, so both the file and _savedImage carry it.
        Dim image As Byte() = ProjectFile.ToBytes(Me)
        ' Truncates first, so a shorter image leaves no tail of old content. This also moves the
        ' position back to 0 for a stream that was written before.
        Me._fileStream.SetLength(0)
        Me._fileStream.Write(image, 0, image.Length)
        ' Flush(True) also pushes the data out of the operating system's cache before the state
        ' below is updated.
        Me._fileStream.Flush(True)
        ' These run only after the write succeeded, so a failed save leaves the path, read-only
        ' flag and baseline unchanged.
        Me.FilePath = fileName
        Me._fileReadOnly = False
        Me._savedImage = image
    End Sub

    ''' <summary>保存した後（開いた後）に変更されたかどうか</summary>
    Public ReadOnly Property Modified As Boolean
        Get
            ' Every read serializes the whole document again and compares the bytes one by one.
            Return Not ProjectFile.ToBytes(Me).SequenceEqual(Me._savedImage)
        End Get
    End Property

    ''' <summary>
    ''' 物件を閉じます。ファイルのロックを解きます。deactivate が True でこの物件がアクティブな場合は、アクティブな物件を無しにします。
    ''' </summary>
    Public Sub Close(Optional deactivate As Boolean = True)
        ' The work pages are closed before the lock is released.
        Me.WorkPages.Close()
        Me.UnLockDocumentFile()
        ' A document without an owner only releases its file.
        If Me._owner Is Nothing Then Return
        Me._owner.Remove(Me)
        ' Clears the active document only when it is this one and deactivate is True.
        If deactivate AndAlso Me._owner.ActiveItem Is Me Then Me._owner.ActiveItem = Nothing
    End Sub

    ''' <summary>物件ファイルのロックを解きます。</summary>
    Public Sub UnLockDocumentFile()
        ' Disposing the stream ends both the range lock and the sharing restriction. A second call
        ' does nothing because the field is then Nothing.
        If Me._fileStream IsNot Nothing Then Me._fileStream.Dispose()
        Me._fileStream = Nothing
    End Sub

    ''' <summary>書き込み用に開き、他のプログラムから書き込めないようにロックします。</summary>
    Private Shared Function LockFile(fileName As String, mode As FileMode) As FileStream
        ' FileShare.Read lets others open the file for reading only. A second writer, including
        ' another LockFile on the same file, fails with IOException.
        Dim stream As New FileStream(fileName, mode, FileAccess.ReadWrite, FileShare.Read)
        Try
            ' Locks one byte at 1L << 40, which is 1099511627776 and outside the file content, so
            ' other programs can still read the data while the file is held.
            stream.Lock(LockPosition, 1)
        Catch
            ' Closes the handle when locking fails, so no sharing restriction is left behind.
            stream.Dispose()
            Throw
        End Try
        Return stream
    End Function
End Class

End Namespace
