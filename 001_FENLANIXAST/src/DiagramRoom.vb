Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects

''' <summary>
''' 住戸構成図の住戸です。
''' </summary>
Public Class DiagramRoom

    ''' <summary>
    ''' Each string array has one slot per member of its enum (a, b, c) and is indexed by that enum
    ''' value; an empty string means no entry.
    ''' </summary>
    Private ReadOnly _balconyAreas As String() = {"", "", ""}
    Private ReadOnly _maisonetteAreas As String() = {"", "", ""}
    Private ReadOnly _maisonetteFloors As String() = {"", "", ""}
    ''' <summary>
    ''' Six slots, indices 0 to 5 in VB bounds, one for each UnitInfoTypes member; all start False.
    ''' </summary>
    Private ReadOnly _unitInfos(5) As Boolean
    ''' <summary>
    ''' Four slots, indices 0 to 3, one for each SpecificMaterialTypes member.
    ''' </summary>
    Private ReadOnly _specificMaterials(3) As Boolean
    ''' <summary>
    ''' Both flags are Friend fields, so code in this assembly sets them directly; a new room counts
    ''' as a unit and not as a maisonette.
    ''' </summary>
    Friend _isValidUnit As Boolean = True
    Friend _isMaisonetteUnit As Boolean

    ''' <summary>owner は住戸のある階（DiagramFloor）です。</summary>
    Public Sub New(owner As Object, key As Integer)
        ' TryCast leaves Floor as Nothing when owner is not a DiagramFloor, instead of throwing.
        Me.Floor = TryCast(owner, DiagramFloor)
        Me.Key = key
    End Sub

    Public ReadOnly Property Key As Integer
    ''' <summary>住戸番号</summary>
    Public Property Text As String = ""
    ''' <summary>タイプ名</summary>
    Public Property PlanTypeName As String = ""
    Public ReadOnly Property Floor As DiagramFloor
    Public Property UnitFloorArea As String = ""
    Public Property LivingRoomArea As String = ""
    Public Property LivingRoomAreaReport4 As String = ""
    Public Property LongTermArea As String = ""
    ''' <summary>評価対象の住戸かどうか</summary>
    Public Property Enabled As Boolean = True
    Public ReadOnly Property EvaluationItemSelectedStates As New EvaluationItemSelectedStateCollection()
    ''' <summary>評価書の表示入力で住戸ごとに入力された値（Nothing のときはグループの値）</summary>
    Public Property UnitThermalEvaluationStates As DiagramRoom.UnitThermalEvaluationState
    Public Property UnitThermalInsulationStates As DiagramRoom.UnitThermalInsulationState
    Public Property UnitThermalPrimaryEnergyStates As DiagramRoom.UnitThermalPrimaryEnergyState

    ''' <summary>住戸（共用部などでない）かどうか</summary>
    Public ReadOnly Property IsValidUnit As Boolean
        Get
            Return Me._isValidUnit
        End Get
    End Property

    ''' <summary>メゾネット住戸かどうか</summary>
    Public Function IsMaisonetteUnit() As Boolean
        Return Me._isMaisonetteUnit
    End Function

    ''' <summary>長期使用構造等の確認を要する住戸かどうか（validOnly が True のときは有効で評価対象の住戸に限る）</summary>
    Public Function IsLongTerm(validOnly As Boolean) As Boolean
        ' For example, a room with the item selected but Enabled False returns True for
        ' IsLongTerm(False) and False for IsLongTerm(True).
        Return Me.EvaluationItemSelectedStates(EvaluationItemTypeKeys.長期要否).Selected AndAlso (Not validOnly OrElse (Me.IsValidUnit AndAlso Me.Enabled))
    End Function

    ''' <summary>
    ''' The enum value is used directly as the array index, so a value outside 0 to 2 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property BalconyAreas(type As DiagramRoom.BalconyAreaTypes) As String
        Get
            Return Me._balconyAreas(type)
        End Get
        Set(value As String)
            Me._balconyAreas(type) = value
        End Set
    End Property

    ''' <summary>バルコニー等専用部分の面積の合計（数値の欄だけを足したもの。無ければ ""）</summary>
    Public ReadOnly Property TotalBalconyArea As String
        Get
            ' Entries that are not numeric, including empty ones, are dropped before conversion.
            ' For example, {"1.5", "", "2"} gives "3.5", and {"", "x", ""} leaves no values and
            ' gives "".
            Dim values As Decimal() = Me._balconyAreas.Where(Function(s) IsNumeric(s)).Select(Function(s) CDec(s)).ToArray()
            Return If(values.Length = 0, "", values.Sum().ToString())
        End Get
    End Property

    ''' <summary>
    ''' Area and floor text for the same MaisonetteTypes slot are kept in two parallel arrays under
    ''' the same index.
    ''' </summary>
    Public Property MaisonetteAreas(type As DiagramRoom.MaisonetteTypes) As String
        Get
            Return Me._maisonetteAreas(type)
        End Get
        Set(value As String)
            Me._maisonetteAreas(type) = value
        End Set
    End Property

    Public Property MaisonetteFloors(type As DiagramRoom.MaisonetteTypes) As String
        Get
            Return Me._maisonetteFloors(type)
        End Get
        Set(value As String)
            Me._maisonetteFloors(type) = value
        End Set
    End Property

    ''' <summary>
    ''' Flags are indexed by the enum value; a value outside the array throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property UnitInfos(type As DiagramRoom.UnitInfoTypes) As Boolean
        Get
            Return Me._unitInfos(type)
        End Get
        Set(value As Boolean)
            Me._unitInfos(type) = value
        End Set
    End Property

    Public Property SpecificMaterials(type As DiagramRoom.SpecificMaterialTypes) As Boolean
        Get
            Return Me._specificMaterials(type)
        End Get
        Set(value As Boolean)
            Me._specificMaterials(type) = value
        End Set
    End Property

    ''' <summary>
    ''' Member order sets the array slot each member reads and writes, so reordering or inserting
    ''' members moves stored values to other slots.
    ''' </summary>
    Public Enum BalconyAreaTypes
        a
        b
        c
    End Enum
    ''' <summary>
    ''' None (0) is the default that an IncludesElectricitySales value takes before anything is
    ''' assigned.
    ''' </summary>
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

    ''' <summary>
    ''' These nested state classes start with empty strings and False flags; a room holds one only
    ''' when a value was entered for that room.
    ''' </summary>
    Public Class UnitThermalEvaluationState
        Public Property IncludesElectricitySales As DiagramRoom.IncludeTypes
        Public Property ReductionRate As String = ""
        Public Property ShowReductionRate As Boolean
    End Class

    Public Class UnitThermalInsulationState
        Public Property ShowUA As Boolean
        Public Property UA As String = ""
        Public Property ShowEtaA As Boolean
        Public Property EtaA As String = ""
    End Class

    Public Class UnitThermalPrimaryEnergyState
        Public Property ShowPrimaryEnergy As Boolean
        Public Property PrimaryEnergy As String = ""
    End Class
End Class
