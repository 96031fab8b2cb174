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

Public Class DiagramRoom
    Public Sub New(owner As Object, key As Integer)
    End Sub
    Public ReadOnly Property Key As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Property Text As String
    Public Property PlanTypeName As String
    Public ReadOnly Property Floor As DiagramFloor
        Get
            Return Nothing
        End Get
    End Property
    Public Property UnitFloorArea As String
    Public Property LivingRoomArea As String
    Public Property LivingRoomAreaReport4 As String
    Public Property LongTermArea As String
    Public Property TotalBalconyArea As String
    Public Property BalconyAreas(type As DiagramRoom.BalconyAreaTypes) As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property MaisonetteAreas(type As DiagramRoom.MaisonetteTypes) As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property MaisonetteFloors(type As DiagramRoom.MaisonetteTypes) As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property UnitInfos(type As DiagramRoom.UnitInfoTypes) As Boolean
        Get
            Return Nothing
        End Get
        Set(value As Boolean)
        End Set
    End Property
    Public Property SpecificMaterials(type As DiagramRoom.SpecificMaterialTypes) As Boolean
        Get
            Return Nothing
        End Get
        Set(value As Boolean)
        End Set
    End Property
    Public ReadOnly Property IsValidUnit As Boolean
        Get
            Return Nothing
        End Get
    End Property
    Public Property Enabled As Boolean
    Public Function IsMaisonetteUnit() As Boolean
        Return Nothing
    End Function
    Public Function IsLongTerm(flag As Boolean) As Boolean
        Return Nothing
    End Function
    Public ReadOnly Property EvaluationItemSelectedStates As EvaluationItemSelectedStateCollection
        Get
            Return Nothing
        End Get
    End Property
    Public Property UnitThermalEvaluationStates As DiagramRoom.UnitThermalEvaluationState
    Public Property UnitThermalInsulationStates As DiagramRoom.UnitThermalInsulationState
    Public Property UnitThermalPrimaryEnergyStates As DiagramRoom.UnitThermalPrimaryEnergyState
    Public Enum BalconyAreaTypes
        a
        b
        c
    End Enum
    Public Enum IncludeTypes
        [None] = 0
        NotInclude = 1
        Include = 2
    End Enum
    Public Enum MaisonetteTypes
        a
        b
        c
    End Enum
    Public Enum SpecificMaterialTypes
        トルエン
        キシレン
        エチルベンゼン
        スチレン
    End Enum
    Public Enum UnitInfoTypes
        当該住戸への経路_共用階段
        当該住戸への経路_共用廊下
        当該住戸への経路_エレベーター
        界壁_界床の有無_界壁
        界壁_界床の有無_界床_上階
        界壁_界床の有無_界床_下階
    End Enum
    Public Class UnitThermalEvaluationState
        Public Property IncludesElectricitySales As DiagramRoom.IncludeTypes
        Public Property ReductionRate As String
        Public Property ShowReductionRate As Boolean
    End Class
    Public Class UnitThermalInsulationState
        Public Property ShowUA As Boolean
        Public Property UA As String
        Public Property ShowEtaA As Boolean
        Public Property EtaA As String
    End Class
    Public Class UnitThermalPrimaryEnergyState
        Public Property ShowPrimaryEnergy As Boolean
        Public Property PrimaryEnergy As String
    End Class
End Class
