Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' 室内機設定
    ''' </summary>
    ''' <remarks>
    ''' A leaf of the zone tree. The template managers fill it by property name from the Map and
    ''' Unit files, so the names below are the ones a Template entry may give as a Value.
    ''' </remarks>
    Public Class IndoorSetting
        Inherits ZoneComponent

#Region "フィールド"
        ''' <summary>サーバー番号</summary>
        Private _server As Integer
        ''' <summary>インターフェース番号</summary>
        Private _interfaceNo As Integer
        ''' <summary>ラインアドレス</summary>
        Private _lineAddress As Integer
        ''' <summary>階番号</summary>
        Private _floorNo As Integer
        ''' <summary>テナント番号</summary>
        Private _tenantNo As Integer
        ''' <summary>エリア番号</summary>
        Private _areaNo As Integer
        ''' <summary>室内機番号 (名称ファイルの機番)</summary>
        Private _modelNo As Integer
        ''' <summary>室内機種</summary>
        Private _unitType As UnitTypes = UnitTypes.None
        ''' <summary>室内機形式</summary>
        Private _modelType As ModelTypes = ModelTypes.None
        ''' <summary>室内機能力の連番</summary>
        Private _capacityNo As Integer
        ''' <summary>パワーメータ率(系統数上限)</summary>
        Private _powerMeterChannel As Integer
        ''' <summary>ファイル書き込み属性</summary>
        Private _fileWrite As Permissions = Permissions.Allowed
#End Region

#Region "プロパティ"
        ''' <summary>サーバー番号</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property Server() As Integer
            Get
                ' DefaultValue(0) here and on the other Integer properties makes XmlSerializer
                ' leave the attribute out when the value is 0; on reading, a missing attribute
                ' leaves the field at its zero start, so 0 round-trips either way.
                Return Me._server
            End Get
            Set(ByVal value As Integer)
                ' No range check: the template managers set this by property name, and any
                ' Integer, including a negative one, is kept as given.
                Me._server = value
            End Set
        End Property
        ''' <summary>インターフェース番号</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property InterfaceNo() As Integer
            Get
                Return Me._interfaceNo
            End Get
            Set(ByVal value As Integer)
                Me._interfaceNo = value
            End Set
        End Property
        ''' <summary>ラインアドレス</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property LineAddress() As Integer
            Get
                Return Me._lineAddress
            End Get
            Set(ByVal value As Integer)
                Me._lineAddress = value
            End Set
        End Property
        ''' <summary>階番号</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property FloorNo() As Integer
            Get
                Return Me._floorNo
            End Get
            Set(ByVal value As Integer)
                Me._floorNo = value
            End Set
        End Property
        ''' <summary>テナント番号</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property TenantNo() As Integer
            Get
                Return Me._tenantNo
            End Get
            Set(ByVal value As Integer)
                Me._tenantNo = value
            End Set
        End Property
        ''' <summary>エリア番号</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property AreaNo() As Integer
            Get
                Return Me._areaNo
            End Get
            Set(ByVal value As Integer)
                Me._areaNo = value
            End Set
        End Property
        ''' <summary>室内機番号 (名称ファイルの機番)</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property ModelNo() As Integer
            Get
                Return Me._modelNo
            End Get
            Set(ByVal value As Integer)
                Me._modelNo = value
            End Set
        End Property
        ''' <summary>室内機種</summary>
        <DefaultValue(UnitTypes.None), XmlAttribute()> _
        Public Property UnitType() As UnitTypes
            Get
                ' The field starts at UnitTypes.None, matching its DefaultValue, so an element
                ' without this attribute reads back as None, for which IsMulti and IsCustom are
                ' both False.
                Return Me._unitType
            End Get
            Set(ByVal value As UnitTypes)
                ' IsMulti and IsCustom are computed from this field on every read rather than
                ' stored, so changing UnitType changes both at once.
                Me._unitType = value
            End Set
        End Property
        ''' <summary>室内機形式</summary>
        <DefaultValue(ModelTypes.None), XmlAttribute()> _
        Public Property ModelType() As ModelTypes
            Get
                ' Starts at ModelTypes.None to match DefaultValue, so None is omitted when written
                ' and a missing attribute reads back as None.
                Return Me._modelType
            End Get
            Set(ByVal value As ModelTypes)
                Me._modelType = value
            End Set
        End Property
        ''' <summary>室内機能力の連番</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property CapacityNo() As Integer
            Get
                Return Me._capacityNo
            End Get
            Set(ByVal value As Integer)
                Me._capacityNo = value
            End Set
        End Property
        ''' <summary>パワーメータ率(系統数上限)</summary>
        <DefaultValue(0), XmlAttribute()> _
        Public Property PowerMeterChannel() As Integer
            Get
                Return Me._powerMeterChannel
            End Get
            Set(ByVal value As Integer)
                Me._powerMeterChannel = value
            End Set
        End Property
        ''' <summary>ファイル書き込み属性</summary>
        <DefaultValue(Permissions.Allowed), XmlAttribute()> _
        Public Property FileWrite() As Permissions
            Get
                ' The initial value Allowed matches DefaultValue(Permissions.Allowed): an Allowed
                ' setting is left out of the XML and an element without the attribute reads back
                ' as Allowed.
                Return Me._fileWrite
            End Get
            Set(ByVal value As Permissions)
                Me._fileWrite = value
            End Set
        End Property
        ''' <summary>マルチの場合、True</summary>
        ''' <remarks>The same family as OutdoorSetting.IsMulti, so multi indoor and outdoor units match.</remarks>
        <XmlIgnore()> _
        Public ReadOnly Property IsMulti() As Boolean
            Get
                ' Five unit types count as multi; for example SMMS returns True here, while
                ' DI_SDI, None or any other value falls through to False below.
                Select Case Me._unitType
                    Case UnitTypes.MiniSMMS, UnitTypes.SMMS, UnitTypes.SHRM, UnitTypes.SMMSI, UnitTypes.SHRMI
                        Return True
                End Select
                Return False
            End Get
        End Property

        ''' <summary>別置メカエコノミーの場合、True</summary>
        <XmlIgnore()> _
        Public ReadOnly Property IsCustom() As Boolean
            Get
                ' DI_SDI is not among the multi types in IsMulti, so IsCustom and IsMulti are
                ' never True together.
                Return Me._unitType = UnitTypes.DI_SDI
            End Get
        End Property

#End Region

#Region "メソッド"

        ''' <summary>
        ''' 複製を作成
        ''' </summary>
        ''' <remarks>Every field is a value or a String, so a member-wise copy is a full copy.</remarks>
        Public Overrides Function Clone() As Object
            ' The copy has the same runtime type but is returned as Object, so callers cast it;
            ' because each field declared here is an Integer or an enum, setting a property on the
            ' copy leaves the original unchanged.
            Return Me.MemberwiseClone()
        End Function

#End Region

    End Class

End Namespace
