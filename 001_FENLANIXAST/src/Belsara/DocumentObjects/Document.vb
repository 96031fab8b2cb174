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

Public Class Document
    Public Shared ReadOnly Property DefaultFileExtension As String
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Root As Root
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Text As String
        Get
            Return Nothing
        End Get
    End Property
    Public Property FilePath As String
    Public ReadOnly Property FileReadOnly As Boolean
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Properties As DocumentProperties
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property WorkPages As WorkPageCollection
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ActiveWorkPage As WorkPage
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property DiagramRoot As DiagramRoot
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BackupDiagramRoot As DiagramRoot
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property DwellingUnits As List(Of DiagramRoom)
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ModifyRooms As ModifyRoomCollection
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property RevisionHistories As RevisionHistoryCollection
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property EvaluationItemSelectedStates As EvaluationItemSelectedStateCollection
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitDocuments As Dictionary(Of WorkPageKeys, GroupDocumentBase)
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Default Property Item(key As WorkPageKeys) As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ApplicationSummary As DocumentApplicationSummary
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ApplicationBuilding As DocumentApplicationBuilding
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ApplicationConstructionOutline As DocumentApplicationConstructionOutline
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ApplicationChangeOutline As DocumentApplicationChangeOutline
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ApplicationLiquefaction As DocumentApplicationLiquefaction
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingStructureReinforceConcrete As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingStructureSteel As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingStructureWooden As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingFire As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingDeterioration As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingMaintenance As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property BuildingRenewal As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitFireSensorAlarm As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitFireSensorAlarmOther As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitFireSafetySmoke As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitFireSafetyShape As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitFireEscape As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitFireRank As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitMaintenance As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitRenewal As DocumentUnitRenewal
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitThermalInsulation As DocumentUnitThermalInsulation
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitThermalPrimaryEnergy As DocumentUnitThermalPrimaryEnergy
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitAirFormaldehyde As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitAirVentilation As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitLightEnvironment As DocumentUnitLightEnvironment
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitOldPersonExclusive As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitOldPersonCommon As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitSecurity As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitSoundHeavyFloor As DocumentUnitSoundHeavyFloor
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitSoundLightFloor As DocumentUnitSoundLightFloor
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitSoundWall As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property UnitSoundOpening As GroupDocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermApplication As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermDeterioration As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermEarthquake As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermVariability As DocumentLongTermVariability
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermMaintenance As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermOldPerson As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LongTermEco As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LastSelfEvaluationTableBuilding As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property LastSelfEvaluationTables As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property SubLastSelfEvaluationTableBuilding As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property SubLastSelfEvaluationTables As DocumentBase
        Get
            Return Nothing
        End Get
    End Property
    Public Function IsApplicationInputted() As Boolean
        Return Nothing
    End Function
    Public Function CheckEvaluationItemSelected(key As EvaluationItemTypeKeys) As Boolean
        Return Nothing
    End Function
    Public Function CheckEvaluationItemSelected(keys As List(Of EvaluationItemTypeKeys)) As Boolean
        Return Nothing
    End Function
    Public Sub ClearLongTerm(all As Boolean)
    End Sub
    Public Function GetEnableLongTermInputCeilingSheet() As Integer
        Return Nothing
    End Function
    Public Function GetModifyDesignFileName(modifyCount As Integer) As String
        Return Nothing
    End Function
    Public Sub ConvertModifyDesignDocument()
    End Sub
    Public Sub Open(fileName As String)
    End Sub
    Public Sub Save()
    End Sub
    Public Sub Close(Optional flag As Boolean = True)
    End Sub
    Public Sub UnLockDocumentFile()
    End Sub
End Class

End Namespace
