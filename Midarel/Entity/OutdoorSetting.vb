' Holds the settings of one outdoor unit: its addressing (server, interface number, line address),
' model and capacity choice, sketch placement, pipe lengths and heights, pipe diameters, current
' and demand alarms, with attributes that shape how XmlSerializer writes it. Both constructors
' create each array, list and collection up front. The pipe-length and height properties are views
' onto fixed-size arrays. CopyFrom can therefore overwrite values into existing objects, while
' CloneableClone builds an independent instance starting from a fresh default one. IsParent,
' IsMulti, IsCustom and IsGeneric derive a unit's role from ModelNo and UnitType, and the
' collection class relies on them when pairing indoor and outdoor units.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity
''' <summary>屋外セットクラス</summary>
Public Class OutdoorSetting
	Implements ICloneable, IComparable

#Region "フィールド"
	''' <summary>全体連番</summary>
	Dim _no As Integer
	''' <summary>サーバー番号</summary>
	Dim _server As Integer
	''' <summary>インターフェース番号</summary>
	Dim _interfaceNo As Integer
	''' <summary>ラインアドレス</summary>
	Dim _lineAddress As Integer
	''' <summary>室外機種</summary>
	Dim _unitType As UnitTypes
	''' <summary>室外機能力の連番</summary>
	Dim _capacityNo As Integer
	''' <summary>機種名</summary>
	Dim _modelName As String
	''' <summary>組み合わせ名</summary>
	Dim _combinedModel As String
	''' <summary>子午連番</summary>
	Dim _modelNo As Integer
	''' <summary>ユニット名称</summary>
	Dim _unitName As String
	''' <summary>パワーメータ率(系統数上限)</summary>
	Dim _powerMeterChannel As Integer
	''' <summary>ファイル書き込み属性</summary>
	Dim _fileWrite As Permissions
	''' <summary>室内機属性：同一サーバー内での連番</summary>
	Dim _localSerialNo As Integer
	''' <summary>組み合わせの親番号</summary>
	Dim _parentID As Integer
	''' <summary>室内機属性：ゾーン上の連番</summary>
	Dim _indoorSerialNo As Integer
	''' <summary>需要警報設定</summary>
	Private _demandAlarmSetting As DemandAlarmCollection
	''' <summary>能力自動設定</summary>
	Dim _capacityAuto As Boolean
	''' <summary>優先順位設定</summary>
	Dim _prioritySet As Boolean
	''' <summary>優先順位リスト</summary>
	Dim _priorityKeys As List(Of String)
	''' <summary>スケッチキー</summary>
	Dim _drawKey As String
	''' <summary>厨房スケッチ用親キー</summary>
	Dim _drawParentKey As String
	''' <summary>スケッチ座標(列)</summary>
	Dim _column As Integer
	''' <summary>スケッチ座標(行)</summary>
	Dim _row As Integer
	''' <summary>スケッチＩＸ</summary>
	Dim _childIndex As Integer
	''' <summary>スケッチ用接続親機</summary>
	Dim _drawOutdoorUnitNo As Integer
    ''' <summary>屋外機分岐数設定</summary>
    Dim _branch As Integer
	''' <summary>冷媒ＮＯ</summary>
	Dim _refrigerantNo As String
	''' <summary>最大選択率</summary>
	Dim _maxSelectionRate As Integer
	''' <summary>合同配線名</summary>
	Dim _wiringSystem As String
	''' <summary>機器用電源</summary>
	Dim _powerSupply As Integer
	''' <summary>実長さ</summary>
	Dim _actualPipeLength As Double
	''' <summary>相当長さ</summary>
	Dim _equivalentPipeLength As Double
	''' <summary>Tの字分岐：LA/LB</summary>
	Dim _tShapePipeLength As PipeLengthEntity()
	''' <summary>屋外配管長さ：La/Lb/Lc/Ld (BS以降はLC/LD)</summary>
	Dim _outdoorPipeLength As PipeLengthEntity()
	''' <summary>配管段差：H1/H2Dif/Hb</summary>
	Dim _hightDifference As Double()
	''' <summary>接続室内機リスト</summary>
	Dim _connectedIndoor As List(Of Integer)
	''' <summary>ガス管径</summary>
	Dim _gasPipe As DimensionCollection
	''' <summary>液管径</summary>
	Dim _liquidPipe As DimensionCollection
	''' <summary>吐出管径</summary>
	Dim _dischargePipe As DimensionCollection
	''' <summary>額電流</summary>
	Dim _electricCurrent As ElectricCurrent
#End Region
	
#Region "プロパティー"
    ''' <summary>全体連番</summary>
    <XmlAttribute()>
    Public Property No As Integer
        Get
            ' Identifies the unit within its collection: CompareTo orders by it, GetNewUnitNo
            ' derives the next value from the largest one, and child units expanded by the
            ' collection take the parent's No plus their offset.
            Return Me._no
        End Get
        Set(ByVal Value As Integer)
            Me._no = Value
        End Set
    End Property
	
    ''' <summary>サーバー番号</summary>
    <DefaultValue(0), XmlAttribute()>
    Public Property Server As Integer
        Get
            ' Matched against IndoorSetting.Server, together with InterfaceNo and LineAddress,
            ' when the collection looks for the outdoor unit an indoor unit belongs to.
            Return Me._server
        End Get
        Set(ByVal Value As Integer)
            Me._server = Value
        End Set
    End Property
	
    ''' <summary>インターフェース番号</summary>
    <XmlAttribute(), DefaultValue(0)>
    Public Property InterfaceNo As Integer
        Get
            Return Me._interfaceNo
        End Get
        Set(ByVal Value As Integer)
            Me._interfaceNo = Value
        End Set
    End Property
	
    ''' <summary>ラインアドレス</summary>
    <DefaultValue(0), XmlAttribute()>
    Public Property LineAddress As Integer
        Get
            Return Me._lineAddress
        End Get
        Set(ByVal Value As Integer)
            Me._lineAddress = Value
        End Set
    End Property
	
    ''' <summary>室外機種</summary>
    Public Property UnitType As UnitTypes
        Get
            Return Me._unitType
        End Get
        Set(ByVal value As UnitTypes)
            Me._unitType = value
        End Set
    End Property
	
    ''' <summary>室外機能力No</summary>
    Public Property CapacityNo As Integer
        Get
            Return Me._capacityNo
        End Get
        Set(ByVal value As Integer)
            Me._capacityNo = value
        End Set
    End Property
	
	''' <summary>
	''' With DefaultValue(""), XmlSerializer leaves out an empty model name, and because the
	''' constructors start it as String.Empty an omitted value reads back unchanged.
	''' </summary>
	<DefaultValue("")> _
	Public Property ModelName() As String
		Get
			Return Me._modelName
		End Get
		Set(ByVal value As String)
			Me._modelName = value
		End Set
	End Property
	
	''' <summary>
	''' The indoor-based constructor fills this from OutdoorCapacity.Name, while ModelName takes the
	''' first entry of that capacity's CombinedModel list.
	''' </summary>
	<DefaultValue("")> _
	Public Property CombinatedModel() As String
		Get
			Return Me._combinedModel
		End Get
		Set(ByVal value As String)
			Me._combinedModel = value
		End Set
	End Property
	
    ''' <summary>子午連番</summary>
    Public Property ModelNo As Integer
        Get
            ' 1 marks a parent (see IsParent); children expanded by the collection get 2, 3 and so
            ' on in CombinedModel order, and a default-constructed instance starts at 0.
            Return Me._modelNo
        End Get
        Set(ByVal Value As Integer)
            Me._modelNo = Value
        End Set
    End Property
	
    ''' <summary>ユニット名称</summary>
    Public Property UnitName As String
        Get
            Return Me._unitName
        End Get
        Set(ByVal value As String)
            Me._unitName = value
        End Set
    End Property
	
    ''' <summary>パワーメータ率(系統数上限)</summary>
    <DefaultValue(0)> _
    Public Property PowerMeterChannel() As Integer
        Get
            Return Me._powerMeterChannel
        End Get
        Set(ByVal Value As Integer)
			Me._powerMeterChannel = Value
		End Set
	End Property
	
    ''' <summary>室内機属性：同一サーバー内での連番</summary>
    Public Property LocalSerialNo As Integer
        Get
            Return Me._localSerialNo
        End Get
        Set(ByVal value As Integer)
            Me._localSerialNo = value
        End Set
    End Property
	
    ''' <summary>親IDを示します。</summary>
    <DefaultValue(0)> _
    Public Property ParentID() As Integer
        Get
            ' 0 for a parent; children expanded by the collection carry the parent's No here.
            Return Me._parentID
        End Get
        Set(ByVal Value As Integer)
            Me._parentID = Value
        End Set
    End Property
	
    ''' <summary>室内機属性：ゾーン上の連番</summary>
    <XmlIgnore()> _
    Public Property IndoorSerialNo() As Integer
        Get
            ' XmlIgnore keeps this out of saved XML, though CopyFrom and CloneableClone still
            ' carry it between instances.
            Return Me._indoorSerialNo
        End Get
        Set(ByVal value As Integer)
            Me._indoorSerialNo = value
        End Set
    End Property
		
	''' <summary>需要警報設定</summary>
	<XmlArray("DemandAlarmSetting"), XmlArrayItem("DemandAlarm", GetType(DemandAlarmEntity))> _
	Public Property DemandAlarmSetting() As DemandAlarmCollection
		Get
			' Serialized as a DemandAlarmSetting element wrapping DemandAlarm items typed as
			' DemandAlarmEntity; the setter replaces the collection object itself, and CopyFrom
			' and CloneableClone assign a Clone of the source's collection rather than sharing it.
			Return Me._demandAlarmSetting
		End Get
		Set(ByVal Value As DemandAlarmCollection)
			Me._demandAlarmSetting = Value
		End Set
	End Property
	
	''' <summary>能力自動設定</summary>
	<DefaultValue(True)> _
	Public Property CapacityAuto() As Boolean
		Get
			' The default True matches both constructors, so a file that omits this value reads
			' back as automatic.
			Return Me._capacityAuto
		End Get
		Set(ByVal Value As Boolean)
			Me._capacityAuto = Value
		End Set
	End Property
	
	''' <summary>優先順位設定</summary>
	<DefaultValue(False)> _
	Public Property PrioritySet() As Boolean
		Get
			Return Me._prioritySet
		End Get
		Set(ByVal Value As Boolean)
			Me._prioritySet = Value
		End Set
	End Property
	
	''' <summary>優先順位リスト</summary>
	<XmlArrayItem(GetType(String))> _
	Public ReadOnly Property PriorityKeys() As List(Of String)
		Get
			' Getter-only, so XmlSerializer fills the existing list in place when reading, which
			' depends on the constructor having created it; CopyFrom and CloneableClone likewise
			' refill it instead of replacing it.
			Return Me._priorityKeys
		End Get
	End Property
	
	''' <summary>スケッチキー</summary>
	<DefaultValue("")> _
	Public Property DrawKey() As String
		Get
			Return Me._drawKey
		End Get
		Set(ByVal Value As String)
			Me._drawKey = Value
		End Set
	End Property
	
	''' <summary>厨房スケッチ用親キー</summary>
    <DefaultValue("")> _
	Public Property DrawParentKey() As String
		Get
			Return Me._drawParentKey
		End Get
		Set(ByVal Value As String)
			Me._drawParentKey = Value
		End Set
	End Property
	
	''' <summary>スケッチ座標(列)</summary>
    <DefaultValue(0)> _
	Public Property Column() As Integer
		Get
			Return Me._column
		End Get
		Set(ByVal Value As Integer)
			Me._column = Value
		End Set
	End Property
	
	''' <summary>スケッチ座標(行)</summary>
    <DefaultValue(0)> _
	Public Property Row() As Integer
		Get
			Return Me._row
		End Get
		Set(ByVal Value As Integer)
			Me._row = Value
		End Set
	End Property
	
    ''' <summary>スケッチＩＸ</summary>
    <DefaultValue(0)> _
    Public Property ChildIndex() As Integer
        Get
            Return Me._childIndex
        End Get
        Set(ByVal Value As Integer)
			Me._childIndex = Value
		End Set
	End Property
	
	''' <summary>スケッチ用接続親機</summary>
    <DefaultValue(0)> _
	Public Property DrawOutdoorUnitNo() As Integer
		Get
			Return Me._drawOutdoorUnitNo
		End Get
		Set(ByVal Value As Integer)
			Me._drawOutdoorUnitNo = Value
		End Set
	End Property
	
    ''' <summary>屋外機分岐数設定</summary>
    <DefaultValue(0)>
    Public Property Branch As Integer
        Get
            Return Me._branch
        End Get
        Set(ByVal Value As Integer)
            Me._branch = Value
        End Set
    End Property
	
    ''' <summary>冷媒ＮＯ</summary>
    <DefaultValue("")> _
    Public Property RefrigerantNo() As String
        Get
            Return Me._refrigerantNo
        End Get
        Set(ByVal Value As String)
            Me._refrigerantNo = Value
        End Set
    End Property
	
    ''' <summary>最大選択率</summary>
    <DefaultValue(0)> _
    Public Property MaxSelectionRate() As Integer
        Get
            Return Me._maxSelectionRate
        End Get
        Set(ByVal Value As Integer)
			Me._maxSelectionRate = Value
		End Set
	End Property
	
	''' <summary>合同配線名</summary>
	<DefaultValue("")> _
	Public Property WiringSystem() As String
		Get
			Return Me._wiringSystem
		End Get
		Set(ByVal Value As String)
			Me._wiringSystem = Value
		End Set
	End Property
	
	''' <summary>機器用電源</summary>
	<DefaultValue(0)> _
	Public Property PowerSupply() As Integer
		Get
			Return Me._powerSupply
		End Get
		Set(ByVal Value As Integer)
			Me._powerSupply = Value
		End Set
	End Property
	
	''' <summary>実長さ</summary>
    <DefaultValue(0)>
    Public Overridable Property ActualMainPipeLength() As Double
        Get
            ' Overridable, so a subclass getter may return something other than the field;
            ' CopyFrom reads the source through this property while CloneableClone copies the
            ' field directly.
            Return Me._actualPipeLength
        End Get
        Set(ByVal Value As Double)
			Me._actualPipeLength = Value
		End Set
	End Property
	
	''' <summary>相当長さ</summary>
	<DefaultValue(0)> _
	Public Property EquivalentMainPipeLength() As Double
		Get
			Return Me._equivalentPipeLength
		End Get
		Set(ByVal Value As Double)
			Me._equivalentPipeLength = Value
		End Set
	End Property
	
	''' <summary>Tの字分岐：LA</summary>
	<DefaultValue(GetType(PipeLengthEntity), "Nothing")> _
	Public Property TShapeLA() As PipeLengthEntity
		Get
			' Slot 0 of the two-element T-branch array; CopyFrom and CloneableClone call members
			' on this value, so it must not be set to Nothing before they run.
			Return Me._tShapePipeLength(0)
		End Get
		Set(ByVal Value As PipeLengthEntity)
			Me._tShapePipeLength(0) = Value
		End Set
	End Property
	
	''' <summary>Tの字分岐：LB</summary>
	<DefaultValue(GetType(PipeLengthEntity), "Nothing")> _
	Public Property TShapeLB() As PipeLengthEntity
		Get
			Return Me._tShapePipeLength(1)
		End Get
		Set(ByVal Value As PipeLengthEntity)
			Me._tShapePipeLength(1) = Value
		End Set
	End Property
	
	''' <summary>屋外配管長さ：La</summary>
	<DefaultValue(GetType(PipeLengthEntity), "Nothing")> _
	Public Property OutdoorLa() As PipeLengthEntity
		Get
			' La, Lb, Lc and Ld map to slots 0 to 3 of the four-element outdoor pipe array, each
			' pre-filled with a zero-length entity by the constructors.
			Return Me._outdoorPipeLength(0)
		End Get
		Set(ByVal Value As PipeLengthEntity)
			Me._outdoorPipeLength(0) = Value
		End Set
	End Property
	
	''' <summary>屋外配管長さ：Lb</summary>
	<DefaultValue(GetType(PipeLengthEntity), "Nothing")> _
	Public Property OutdoorLb() As PipeLengthEntity
		Get
			Return Me._outdoorPipeLength(1)
		End Get
		Set(ByVal Value As PipeLengthEntity)
			Me._outdoorPipeLength(1) = Value
		End Set
	End Property
	
	''' <summary>屋外配管長さ：Lc</summary>
	<DefaultValue(GetType(PipeLengthEntity), "Nothing")> _
	Public Property OutdoorLc() As PipeLengthEntity
		Get
			Return Me._outdoorPipeLength(2)
		End Get
		Set(ByVal Value As PipeLengthEntity)
			Me._outdoorPipeLength(2) = Value
		End Set
	End Property
	
	''' <summary>屋外配管長さ：Ld</summary>
	<DefaultValue(GetType(PipeLengthEntity), "Nothing")> _
	Public Property OutdoorLd() As PipeLengthEntity
		Get
			Return Me._outdoorPipeLength(3)
		End Get
		Set(ByVal Value As PipeLengthEntity)
			Me._outdoorPipeLength(3) = Value
		End Set
	End Property
	
	''' <summary>配管段差：H1</summary>
	<DefaultValue(0)> _
	Public Property HightAB() As Double
		Get
			' HightAB, HightAC and HightAD read slots 0, 1 and 2 of the three-element height
			' array, which starts as all zeros.
			Return Me._hightDifference(0)
		End Get
		Set(ByVal Value As Double)
			Me._hightDifference(0) = Value
		End Set
	End Property
	
	''' <summary>配管段差：H2Dif</summary>
	<DefaultValue(0)> _
	Public Property HightAC() As Double
		Get
			Return Me._hightDifference(1)
		End Get
		Set(ByVal Value As Double)
			Me._hightDifference(1) = Value
		End Set
	End Property
	
	''' <summary>配管段差：Hb</summary>
	<DefaultValue(0)> _
	Public Property HightAD() As Double
		Get
			Return Me._hightDifference(2)
		End Get
		Set(ByVal Value As Double)
			Me._hightDifference(2) = Value
		End Set
	End Property
	
	''' <summary>接続室内機リスト</summary>
	<XmlIgnore()> _
	Public ReadOnly Property ConnectedIndoor() As List(Of Integer)
		Get
			' XmlIgnore and getter-only: never saved, changed only by callers adding to the
			' returned list; CopyFrom and CloneableClone copy its integers into the target's own
			' list.
			Return Me._connectedIndoor
		End Get
	End Property
	
    ''' <summary>ガス管径</summary>
    <XmlIgnore()> _
    Public ReadOnly Property GasPipe() As DimensionCollection
        Get
            ' GasPipe, LiquidPipe and DischargePipe are excluded from XML and have no setters, so
            ' the instance made in the constructor is the one every caller modifies.
            Return Me._gasPipe
        End Get
    End Property
	
    ''' <summary>液管径</summary>
    <XmlIgnore()>
    Public ReadOnly Property LiquidPipe() As DimensionCollection
        Get
            Return Me._liquidPipe
        End Get
    End Property
	
    ''' <summary>吐出管径</summary>
    <XmlIgnore()>
    Public ReadOnly Property DischargePipe() As DimensionCollection
        Get
            Return Me._dischargePipe
        End Get
    End Property
	
	''' <summary>額電流</summary>
	<DefaultValue(GetType(ElectricCurrent), "Nothing")> _
	Public Property ElectricCurrent() As ElectricCurrent
		Get
			' The setter swaps the whole object, whereas CopyFrom copies into the existing one and
			' so needs it to be non-null.
			Return Me._electricCurrent
		End Get
		Set(ByVal Value As ElectricCurrent)
			Me._electricCurrent = Value
		End Set
	End Property

	''' <summary>本体機/子機ユニットの場合、True</summary>
	Public ReadOnly Property IsParent() As Boolean
		Get
			' True only when ModelNo is exactly 1; a default instance (ModelNo 0) is neither a
			' parent nor a numbered child until ModelNo is set.
			Return Me.ModelNo = 1
		End Get
	End Property
	
	''' <summary>マルチユニットの場合、True</summary>
	Public ReadOnly Property IsMulti() As Boolean
		Get
			' Five unit types count as multi; the collection uses this so that a multi indoor unit
			' can match any multi outdoor unit, not just one of the identical type.
			Dim Ret As Boolean = False
			Select Case Me.UnitType
				Case UnitTypes.MiniSMMS, UnitTypes.SMMS, UnitTypes.SHRM, UnitTypes.SMMSI, UnitTypes.SHRMI
					Ret = True
			End Select
			Return Ret
		End Get
	End Property
	
	''' <summary>別置メカエコノミーの場合、True</summary>
	Public ReadOnly Property IsCustom() As Boolean
		Get
			Return Me.UnitType = UnitTypes.DI_SDI
		End Get
	End Property
	
	''' <summary>汎用ユニットの場合、True</summary>
	Public ReadOnly Property IsGeneric() As Boolean
		Get
			Return Me.UnitType = UnitTypes.Other
		End Get
	End Property
	
	''' <summary>ファイル書き込み属性</summary>
	<DefaultValue(Permissions.Allowed)> _
	Public Property FileWrite() As Permissions
		Get
			' Allowed is both the constructor value and the DefaultValue, so it is omitted from
			' XML when unchanged; the collection skips units set to NotAllowed when pairing them
			' with indoor units.
			Return Me._fileWrite
		End Get
		Set(ByVal Value As Permissions)
			Me._fileWrite = Value
		End Set
	End Property
#End Region
	
#Region "コンストラクタ"
	''' <summary>コンストラクタ</summary>
	Public Sub New()
		' Every array, list and collection is created here, so properties that index arrays or
		' return getter-only collections work at once and deserialization can fill them in place.
		Call MyBase.New()
		Me._no = 1
		Me._server = 0
		Me._interfaceNo = 0
		Me._lineAddress = 0
		Me._unitType = UnitTypes.None
		Me._capacityNo = 0
		Me._modelName = String.Empty
		Me._combinedModel = String.Empty
		Me._modelNo = 0
		Me._unitName = String.Empty
		Me._powerMeterChannel = 0
		Me._fileWrite = Permissions.Allowed
		Me._localSerialNo = 0
		Me._parentID = 0
		Me._indoorSerialNo = 0
		Me._capacityAuto = True
		Me._prioritySet = False
		Me._priorityKeys = New List(Of String)()
		Me._drawKey = String.Empty
		Me._drawParentKey = String.Empty
		Me._column = 0
		Me._row = 0
		Me._childIndex = 0
		Me._drawOutdoorUnitNo = 0
        Me._branch = 0
		Me._refrigerantNo = String.Empty
		Me._maxSelectionRate = 0
		Me._wiringSystem = String.Empty
		Me._powerSupply = 0
		Me._actualPipeLength = 0
		Me._equivalentPipeLength = 0
		' Two T-branch entries (LA, LB) and four outdoor entries (La to Ld) are pre-created, and
		' the height array holds three zeros, matching the fixed indexes the properties use.
		Me._tShapePipeLength = New PipeLengthEntity(1) {New PipeLengthEntity(), New PipeLengthEntity()}
		Me._outdoorPipeLength = New PipeLengthEntity(3) {New PipeLengthEntity(), New PipeLengthEntity(), New PipeLengthEntity(), New PipeLengthEntity()}
		Me._hightDifference = New Double(2){}
		Me._connectedIndoor = New List(Of Integer)()
		Me._gasPipe = New DimensionCollection()
		Me._liquidPipe = New DimensionCollection()
		Me._dischargePipe = New DimensionCollection()
		Me._electricCurrent = New ElectricCurrent()
		Me._demandAlarmSetting = New DemandAlarmCollection()
	End Sub
	
	''' <summary>コンストラクタ</summary>
	Public Sub New(ByVal indoor As IndoorSetting, ByVal indoorCapacity As IndoorCapacity, ByVal outdoorCapacity As OutdoorCapacity)
		' Starts from the same defaults as the parameterless constructor, then takes addressing,
		' power meter channel, unit type and file-write attribute from the indoor unit and the
		' capacity number from the indoor capacity's OutdoorNo; ModelNo 1 with ParentID 0 makes
		' the result a parent.
		Call MyBase.New()
		Me._no = 1
		Me._server = 0
		Me._interfaceNo = 0
		Me._lineAddress = 0
		Me._unitType = UnitTypes.None
		Me._capacityNo = 0
		Me._modelName = String.Empty
		Me._combinedModel = String.Empty
		Me._modelNo = 0
		Me._unitName = String.Empty
		Me._powerMeterChannel = 0
		Me._fileWrite = Permissions.Allowed
		Me._localSerialNo = 0
		Me._parentID = 0
		Me._indoorSerialNo = 0
		Me._capacityAuto = True
		Me._prioritySet = False
		Me._priorityKeys = New List(Of String)()
		Me._drawKey = String.Empty
		Me._drawParentKey = String.Empty
		Me._column = 0
		Me._row = 0
		Me._childIndex = 0
		Me._drawOutdoorUnitNo = 0
        Me._branch = 0
		Me._refrigerantNo = String.Empty
		Me._maxSelectionRate = 0
		Me._wiringSystem = String.Empty
		Me._powerSupply = 0
		Me._actualPipeLength = 0
		Me._equivalentPipeLength = 0
		Me._tShapePipeLength = New PipeLengthEntity(1) {New PipeLengthEntity(), New PipeLengthEntity()}
		Me._outdoorPipeLength = New PipeLengthEntity(3) {New PipeLengthEntity(), New PipeLengthEntity(), New PipeLengthEntity(), New PipeLengthEntity()}
		Me._hightDifference = New Double(2){}
		Me._connectedIndoor = New List(Of Integer)()
		Me._gasPipe = New DimensionCollection()
		Me._liquidPipe = New DimensionCollection()
		Me._dischargePipe = New DimensionCollection()
		Me._electricCurrent = New ElectricCurrent()
		Me._server = indoor.Server
		Me._interfaceNo = indoor.InterfaceNo
		Me._lineAddress = indoor.LineAddress
		Me._parentID = 0
		Me._powerMeterChannel = indoor.PowerMeterChannel
		Me._modelNo = 1
		Me._unitType = indoor.UnitType
		Me._capacityNo = indoorCapacity.OutdoorNo
		Me._fileWrite = indoor.FileWrite
		' ModelName stays String.Empty when the capacity lists no combined models; with three
		' names it takes the first, and the collection turns the other two into children.
		If outdoorCapacity.CombinedModel.Count > 0 Then
			Me._modelName = outdoorCapacity.CombinedModel(0)
		End If
		Me._combinedModel = outdoorCapacity.Name
		Me._demandAlarmSetting = New DemandAlarmCollection()
	End Sub
#End Region
	
#Region "メソッド"
	''' <summary>値のコピー</summary>
	Public Sub CopyFrom(ByVal source As OutdoorSetting)
		' Overwrites this instance from source but keeps its own pipe-length entities, lists, pipe
		' collections and current object, so references to them held elsewhere see the new values;
		' only the demand alarm collection is replaced, by a clone. Source and each of these
		' sub-objects on both sides must be non-null.
		Me._no = source.No
		Me._server = source.Server
		Me._interfaceNo = source.InterfaceNo
		Me._lineAddress = source.LineAddress
		Me._combinedModel = source.CombinatedModel
		Me._modelName = source.ModelName
		Me._modelNo = source.ModelNo
		Me._unitName = source.UnitName
		Me._parentID = source.ParentID
		Me._powerMeterChannel = source.PowerMeterChannel
		Me._fileWrite = source.FileWrite
		Me._unitType = source.UnitType
		Me._capacityNo = source.CapacityNo
		Me._localSerialNo = source.LocalSerialNo
		Me._indoorSerialNo = source.IndoorSerialNo
		Me._demandAlarmSetting = source.DemandAlarmSetting.Clone()
		Me._capacityAuto = source.CapacityAuto
		Me._prioritySet = source.PrioritySet
		Me._drawKey = source.DrawKey
		Me._drawParentKey = source.DrawParentKey
		Me._column = source.Column
		Me._row = source.Row
		Me._childIndex = source.ChildIndex
		Me._drawOutdoorUnitNo = source.DrawOutdoorUnitNo
		Me._branch = source.Branch
		Me._refrigerantNo = source.RefrigerantNo
		Me._maxSelectionRate = source.MaxSelectionRate
		Me._wiringSystem = source.WiringSystem
		Me._powerSupply = source.PowerSupply
		Me._actualPipeLength = source.ActualMainPipeLength
		Me._equivalentPipeLength = source.EquivalentMainPipeLength
        ' Values go into this object's own PipeLengthEntity instances, so no entity is shared with
        ' the source.
        Me.TShapeLA.CopyFrom(source.TShapeLA)
        Me.TShapeLB.CopyFrom(source.TShapeLB)
        Me.OutdoorLa.CopyFrom(source.OutdoorLa)
        Me.OutdoorLb.CopyFrom(source.OutdoorLb)
        Me.OutdoorLc.CopyFrom(source.OutdoorLc)
        Me.OutdoorLd.CopyFrom(source.OutdoorLd)
		Me.HightAB = source.HightAB
		Me.HightAC = source.HightAC
		Me.HightAD = source.HightAD
		' Each list is cleared before it is refilled, so repeated copies do not accumulate
		' entries.
		Me._priorityKeys.Clear()
		Me._priorityKeys.AddRange(source.PriorityKeys)
		Me._connectedIndoor.Clear()
		Me._connectedIndoor.AddRange(source.ConnectedIndoor)
		Me._gasPipe.Clear()
		' Gas, liquid and discharge pipe entries are added from clones of the source collections,
		' not from the source collections themselves.
		Me._gasPipe.AddRange(source.GasPipe.Clone())
		Me._liquidPipe.Clear()
		Me._liquidPipe.AddRange(source.LiquidPipe.Clone())
		Me._dischargePipe.Clear()
		Me._dischargePipe.AddRange(source.DischargePipe.Clone())
		Me.ElectricCurrent.CopyFrom(source.ElectricCurrent)
	End Sub
	
	''' <summary>値のコピー</summary>
	<Obsolete("CopyFrom を使用してください")> _
	Public Sub SetValues(ByVal source As OutdoorSetting)
		' Kept only as a forward to CopyFrom; the Obsolete attribute points callers to that
		' method.
		Call Me.CopyFrom(source)
	End Sub
	
    ''' <summary>複製を作成</summary>
    Public Function Clone() As OutdoorSetting
        ' Typed wrapper over CloneableClone, which ICloneable.Clone also calls, so both routes
        ' give the same copy.
        Return DirectCast(Me.CloneableClone(), OutdoorSetting)
    End Function

    ''' <summary>複製を作成</summary>
    Protected Function CloneableClone() As Object
        ' Building on a default instance means every container already exists; scalars are then
        ' assigned through the setters, and containers are either refilled or given clones.
        Dim obj As New OutdoorSetting()
        With obj
            .No = Me._no
            .Server = Me._server
            .InterfaceNo = Me._interfaceNo
            .LineAddress = Me._lineAddress
            .CombinatedModel = Me._combinedModel
            .ModelName = Me._modelName
            .ModelNo = Me._modelNo
            .UnitName = Me._unitName
            .ParentID = Me._parentID
            .PowerMeterChannel = Me._powerMeterChannel
            .FileWrite = Me._fileWrite
            .UnitType = Me._unitType
            .CapacityNo = Me._capacityNo
            .LocalSerialNo = Me._localSerialNo
            .IndoorSerialNo = Me._indoorSerialNo
            .DemandAlarmSetting = Me._demandAlarmSetting.Clone()
            .CapacityAuto = Me._capacityAuto
            .PrioritySet = Me._prioritySet

            ' PriorityKeys has no setter, so the keys are appended to the list the new instance's
            ' constructor created.
            .PriorityKeys.AddRange(Me._priorityKeys)
            .DrawKey = Me._drawKey
            .DrawParentKey = Me._drawParentKey
            .Column = Me._column
            .Row = Me._row
            .ChildIndex = Me._childIndex
            .DrawOutdoorUnitNo = Me._drawOutdoorUnitNo
            .Branch = Me._branch
            .RefrigerantNo = Me._refrigerantNo
            .MaxSelectionRate = Me._maxSelectionRate
            .WiringSystem = Me._wiringSystem
            .PowerSupply = Me._powerSupply
            .ActualMainPipeLength = Me._actualPipeLength
            .EquivalentMainPipeLength = Me._equivalentPipeLength
            ' These clones replace the fresh zero-length entities the constructor placed in the
            ' arrays.
            .TShapeLA = Me.TShapeLA.Clone()
            .TShapeLB = Me.TShapeLB.Clone()
            .OutdoorLa = Me.OutdoorLa.Clone()
            .OutdoorLb = Me.OutdoorLb.Clone()
            .OutdoorLc = Me.OutdoorLc.Clone()
            .OutdoorLd = Me.OutdoorLd.Clone()
            .HightAB = Me.HightAB
            .HightAC = Me.HightAC
            .HightAD = Me.HightAD
            .ConnectedIndoor.AddRange(Me._connectedIndoor)
            .GasPipe.AddRange(Me._gasPipe.Clone())
            .LiquidPipe.AddRange(Me._liquidPipe.Clone())
            .DischargePipe.AddRange(Me._dischargePipe.Clone())
            .ElectricCurrent = Me.ElectricCurrent.Clone()
        End With
        Return obj
    End Function

	Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
		Return Me.CloneableClone()
	End Function
	
	''' <summary>順位付け</summary>
	Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
		' Any argument that is not an OutdoorSetting, Nothing included, compares as equal.
		' Otherwise the difference of No values sets the order, for example No 5 against No 3
		' gives 2 and sorts 5 after 3.
		If Not (TypeOf obj Is OutdoorSetting) Then
			Return 0
		End If
		Dim target As OutdoorSetting = DirectCast(obj, OutdoorSetting)
		Return Me.No - target.No
	End Function
	
	''' <summary>合同配線名コンペア（昇順）</summary>
	Public Shared Function CompareWiringSystem(ByVal x As OutdoorSetting, ByVal y As OutdoorSetting) As Integer
		' Serves as the Comparison delegate for SortByWiringSystem; a Nothing setting throws
		' ArgumentNullException, and names are compared with culture-sensitive String.CompareTo,
		' so an empty name sorts before any non-empty one.
		If x Is Nothing Then
			Throw New ArgumentNullException("x")
		End If

		If y Is Nothing Then
			Throw New ArgumentNullException("y")
		End If
		Return x.WiringSystem.CompareTo(y.WiringSystem)
	End Function
#End Region
	
End Class
End Namespace
