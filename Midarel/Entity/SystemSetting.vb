' Holds a system's basic settings as one flat set of properties: building and controller identity,
' counts of gateways, servers, kits and units, report timing, display, schedule, energy,
' temperature and alarm-processing options, and site and installation details. Properties start at
' the defaults given on their fields, and the setters store values without validation; only
' Address and Comments change what they store, keeping line breaks as LF and handing them back as
' CRLF. WattsConversion is the one derived value and depends on DivideType. Clone builds a
' separate instance by copying each stored member, so a caller can edit the copy and keep or
' discard it without touching the original.
Imports System.Xml.Serialization

Namespace Entity
''' <summary>
''' システム-基本設定を表現します。
''' </summary>
Public Class SystemSetting
    Implements ICloneable

    ''' <summary>
    ''' Identity strings start empty rather than Nothing, so a fresh instance can be read and
    ''' concatenated without null checks; the setters still accept Nothing.
    ''' </summary>
    Private _buildingName As String = String.Empty
    Public Property BuildingName() As String
        Get
            Return _buildingName
        End Get
        Set(ByVal value As String)
            _buildingName = value
        End Set
    End Property

    Private _systemName As String = String.Empty
    Public Property SystemName() As String
        Get
            Return _systemName
        End Get
        Set(ByVal value As String)
            _systemName = value
        End Set
    End Property

    Private _controllerID As String = String.Empty
    Public Property ControllerID() As String
        Get
            Return _controllerID
        End Get
        Set(ByVal value As String)
            _controllerID = value
        End Set
    End Property

    ''' <summary>
    ''' ControllerNo starts at No1; any ControllerNoTypes value, even one outside the declared
    ''' members, is stored as given.
    ''' </summary>
    Private _controllerNo As ControllerNoTypes = ControllerNoTypes.No1
    Public Property ControllerNo() As ControllerNoTypes
        Get
            Return _controllerNo
        End Get
        Set(ByVal value As ControllerNoTypes)
            _controllerNo = value
        End Set
    End Property

    ''' <summary>
    ''' Permissions switches in this class default to Allowed or to NotAllowed field by field, so a
    ''' new instance is neither all on nor all off; code that resets a setting should read the
    ''' initializer here.
    ''' </summary>
    Private _integrationServer As Permissions = Permissions.Allowed
    Public Property IntegrationServer() As Permissions
        Get
            Return _integrationServer
        End Get
        Set(ByVal value As Permissions)
            _integrationServer = value
        End Set
    End Property

    ''' <summary>
    ''' The count properties accept any Integer, including zero and negatives; the defaults here are
    ''' one gateway, no local server and one remote watch server.
    ''' </summary>
    Private _gatewayCount As Integer = 1
    Public Property GatewayCount() As Integer
        Get
            Return _gatewayCount
        End Get
        Set(ByVal value As Integer)
            _gatewayCount = value
        End Set
    End Property

    Private _localServerCount As Integer = 0
    Public Property LocalServerCount() As Integer
        Get
            Return _localServerCount
        End Get
        Set(ByVal value As Integer)
            _localServerCount = value
        End Set
    End Property

    Private _remoteWatchServerCount As Integer = 1
    Public Property RemoteWatchServerCount() As Integer
        Get
            Return _remoteWatchServerCount
        End Get
        Set(ByVal value As Integer)
            _remoteWatchServerCount = value
        End Set
    End Property

    Private _controllerBuiltInIO As Permissions = Permissions.NotAllowed
    Public Property ControllerBuiltInIO() As Permissions
        Get
            Return _controllerBuiltInIO
        End Get
        Set(ByVal value As Permissions)
            _controllerBuiltInIO = value
        End Set
    End Property

    ''' <summary>
    ''' IOKitCount and IndoorUnitCount start at zero, so a new setting describes a system with
    ''' neither until they are assigned.
    ''' </summary>
    Private _ioKitCount As Integer = 0
    Public Property IOKitCount() As Integer
        Get
            Return _ioKitCount
        End Get
        Set(ByVal value As Integer)
            _ioKitCount = value
        End Set
    End Property

    Private _indoorUnitCount As Integer = 0
    Public Property IndoorUnitCount() As Integer
        Get
            Return _indoorUnitCount
        End Get
        Set(ByVal value As Integer)
            _indoorUnitCount = value
        End Set
    End Property

    ''' <summary>
    ''' Parsing a time-only string gives today's date at 23:59, so the date part of this default is
    ''' the day the instance was created; a clone keeps the source's value rather than parsing
    ''' again.
    ''' </summary>
    Private _dailyReport As DateTime = DateTime.Parse("23:59")
    Public Property DailyReport() As DateTime
        Get
            Return _dailyReport
        End Get
        Set(ByVal value As DateTime)
            _dailyReport = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer, 31 by default, with no range check in the setter.
    ''' </summary>
    Private _monthlyReport As Integer = 31
    Public Property MonthlyReport() As Integer
        Get
            Return _monthlyReport
        End Get
        Set(ByVal value As Integer)
            _monthlyReport = value
        End Set
    End Property

    ''' <summary>
    ''' The two CentralizedControlTypes options, this one and ScheduleOperationCentralizedControl,
    ''' both start as NotAllowed and are set independently.
    ''' </summary>
    Private _linkageLockCentralizedControl As CentralizedControlTypes = CentralizedControlTypes.NotAllowed
    Public Property LinkageLockCentralizedControl() As CentralizedControlTypes
        Get
            Return _linkageLockCentralizedControl
        End Get
        Set(ByVal value As CentralizedControlTypes)
            _linkageLockCentralizedControl = value
        End Set
    End Property

    ''' <summary>
    ''' DateTimeFormat and FirstDayOfWeek start at None, leaving the choice unset until a caller
    ''' picks a value.
    ''' </summary>
    Private _dateTimeFormat As DateTimeFormats = DateTimeFormats.None
    Public Property DateTimeFormat() As DateTimeFormats
        Get
            Return _dateTimeFormat
        End Get
        Set(ByVal value As DateTimeFormats)
            _dateTimeFormat = value
        End Set
    End Property

    Private _firstDayOfWeek As FirstDayOfWeeks = FirstDayOfWeeks.None
    Public Property FirstDayOfWeek() As FirstDayOfWeeks
        Get
            Return _firstDayOfWeek
        End Get
        Set(ByVal value As FirstDayOfWeeks)
            _firstDayOfWeek = value
        End Set
    End Property

    Private _scheduleOperationCentralizedControl As CentralizedControlTypes = CentralizedControlTypes.NotAllowed
    Public Property ScheduleOperationCentralizedControl() As CentralizedControlTypes
        Get
            Return _scheduleOperationCentralizedControl
        End Get
        Set(ByVal value As CentralizedControlTypes)
            _scheduleOperationCentralizedControl = value
        End Set
    End Property

    ''' <summary>
    ''' ScheduleSettingUnit starts at NumberOfRCGroupIndoor and is stored as given.
    ''' </summary>
    Private _scheduleSettingUnit As ScheduleSettingUnits = ScheduleSettingUnits.NumberOfRCGroupIndoor
    Public Property ScheduleSettingUnit() As ScheduleSettingUnits
        Get
            Return _scheduleSettingUnit
        End Get
        Set(ByVal value As ScheduleSettingUnits)
            _scheduleSettingUnit = value
        End Set
    End Property

    ''' <summary>
    ''' EnergyMonitoring starts as Void; nothing in this class ties it to PulseConstants, DivideType
    ''' or ReportByBill, so those keep their own values whatever it holds.
    ''' </summary>
    Private _energyMonitoring As EnergyMonitorings = EnergyMonitorings.Void
    Public Property EnergyMonitoring() As EnergyMonitorings
        Get
            Return _energyMonitoring
        End Get
        Set(ByVal value As EnergyMonitorings)
            _energyMonitoring = value
        End Set
    End Property

    Private _pulseConstants As Permissions = Permissions.Allowed
    Public Property PulseConstants() As Permissions
        Get
            Return _pulseConstants
        End Get
        Set(ByVal value As Permissions)
            _pulseConstants = value
        End Set
    End Property

    ''' <summary>
    ''' DivideType feeds WattsConversion; since that value is computed on each read, changing
    ''' DivideType changes it at once.
    ''' </summary>
    Private _divideType As DivideTypes = DivideTypes.ProportionalPower
    Public Property DivideType() As DivideTypes
        Get
            Return _divideType
        End Get
        Set(ByVal value As DivideTypes)
            _divideType = value
        End Set
    End Property

    Private _reportByBill As Permissions = Permissions.NotAllowed
    Public Property ReportByBill() As Permissions
        Get
            Return _reportByBill
        End Get
        Set(ByVal value As Permissions)
            _reportByBill = value
        End Set
    End Property

    Private _filterSignView As Permissions = Permissions.Allowed
    Public Property FilterSignView() As Permissions
        Get
            Return _filterSignView
        End Get
        Set(ByVal value As Permissions)
            _filterSignView = value
        End Set
    End Property

    ''' <summary>
    ''' The display-button counts default to two each for blocks, tenants and areas and four for the
    ''' indoor groups; none of them is checked against WholeBuildingDisplayMode.
    ''' </summary>
    Private _wholeBuildingDisplayMode As WholeBuildingDisplayModes = WholeBuildingDisplayModes.Block
    Public Property WholeBuildingDisplayMode() As WholeBuildingDisplayModes
        Get
            Return _wholeBuildingDisplayMode
        End Get
        Set(ByVal value As WholeBuildingDisplayModes)
            _wholeBuildingDisplayMode = value
        End Set
    End Property

    Private _numberOfBlockDisplayButtons As Integer = 2
    Public Property NumberOfBlockDisplayButtons() As Integer
        Get
            Return _numberOfBlockDisplayButtons
        End Get
        Set(ByVal value As Integer)
            _numberOfBlockDisplayButtons = value
        End Set
    End Property

    Private _numberOfTenantDisplayButtons As Integer = 2
    Public Property NumberOfTenantDisplayButtons() As Integer
        Get
            Return _numberOfTenantDisplayButtons
        End Get
        Set(ByVal value As Integer)
            _numberOfTenantDisplayButtons = value
        End Set
    End Property

    Private _numberOfAreaDisplayButtons As Integer = 2
    Public Property NumberOfAreaDisplayButtons() As Integer
        Get
            Return _numberOfAreaDisplayButtons
        End Get
        Set(ByVal value As Integer)
            _numberOfAreaDisplayButtons = value
        End Set
    End Property

    Private _numberOfRCGroupIndoorDisplayButtons As Integer = 4
    Public Property NumberOfRCGroupIndoorDisplayButtons() As Integer
        Get
            Return _numberOfRCGroupIndoorDisplayButtons
        End Get
        Set(ByVal value As Integer)
            _numberOfRCGroupIndoorDisplayButtons = value
        End Set
    End Property

    ''' <summary>
    ''' BackLightSaveCount defaults to 10 and, like the other counts, is stored without bounds.
    ''' </summary>
    Private _backLightSaveCount As Integer = 10
    Public Property BackLightSaveCount() As Integer
        Get
            Return _backLightSaveCount
        End Get
        Set(ByVal value As Integer)
            _backLightSaveCount = value
        End Set
    End Property

    ''' <summary>
    ''' Language tag kept as free text with default "en"; the setter does not check it against any
    ''' list of languages.
    ''' </summary>
    Private _codeFileLanguage As String = "en"
    Public Property CodeFileLanguage() As String
        Get
            Return _codeFileLanguage
        End Get
        Set(ByVal value As String)
            _codeFileLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' TemperatureInterval and TemperatureUnit are independent; switching the unit does not convert
    ''' CoolingTemperature or HeatingTemperature.
    ''' </summary>
    Private _temperatureInterval As TemperatureIntervals = TemperatureIntervals.One
    Public Property TemperatureInterval() As TemperatureIntervals
        Get
            Return _temperatureInterval
        End Get
        Set(ByVal value As TemperatureIntervals)
            _temperatureInterval = value
        End Set
    End Property

    Private _temperatureUnit As TemperatureUnits = TemperatureUnits.Celsius
    Public Property TemperatureUnit() As TemperatureUnits
        Get
            Return _temperatureUnit
        End Get
        Set(ByVal value As TemperatureUnits)
            _temperatureUnit = value
        End Set
    End Property

    Private _signalLogic As Permissions = Permissions.Allowed
    Public Property SignalLogic() As Permissions
        Get
            Return _signalLogic
        End Get
        Set(ByVal value As Permissions)
            _signalLogic = value
        End Set
    End Property

    ''' <summary>
    ''' Ten slots, all Nothing at first. The setter keeps whatever array it is given, of any length,
    ''' and Clone copies the current length, so code that indexes Contacts must check Length rather
    ''' than assume ten.
    ''' </summary>
    Private _contacts() As String = New String(9) {}
    Public Property Contacts() As String()
        Get
            Return _contacts
        End Get
        Set(ByVal value As String())
            _contacts = value
        End Set
    End Property

    ''' <summary>
    ''' ServiceCompanyID and CenterServerIpAddress are plain strings; the address is not parsed or
    ''' checked as an IP address here.
    ''' </summary>
    Private _serviceCompanyID As String = String.Empty
    Public Property ServiceCompanyID() As String
        Get
            Return _serviceCompanyID
        End Get
        Set(ByVal value As String)
            _serviceCompanyID = value
        End Set
    End Property

    Private _centerServerIpAddress As String = String.Empty
    Public Property CenterServerIpAddress() As String
        Get
            Return _centerServerIpAddress
        End Get
        Set(ByVal value As String)
            _centerServerIpAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Computed on every read and never stored: 1 when DivideType is NotIncludingHeater, 0.75 for
    ''' any other value, including the default ProportionalPower. Having no setter, it is left out
    ''' of XmlSerializer output and Clone has no need to copy it.
    ''' </summary>
    Public ReadOnly Property WattsConversion() As Double
        Get
            Return If(DivideType = DivideTypes.NotIncludingHeater, 1, 0.75)
        End Get
    End Property

    ''' <summary>
    ''' Building starts as NewConstruction and is copied by Clone like the other enum members.
    ''' </summary>
    Private _building As BuildingTypes = BuildingTypes.NewConstruction
    Public Property Building() As BuildingTypes
        Get
            Return _building
        End Get
        Set(ByVal value As BuildingTypes)
            _building = value
        End Set
    End Property

    ''' <summary>
    ''' Site and installer details from here to PersonInCharge are free-text strings or dates with
    ''' no format checks.
    ''' </summary>
    Private _propertyNo As String = String.Empty
    Public Property PropertyNo() As String
        Get
            Return _propertyNo
        End Get
        Set(ByVal value As String)
            _propertyNo = value
        End Set
    End Property

    Private _propertyName As String = String.Empty
    Public Property PropertyName() As String
        Get
            Return _propertyName
        End Get
        Set(ByVal value As String)
            _propertyName = value
        End Set
    End Property

    Private _customerName As String = String.Empty
    Public Property CustomerName() As String
        Get
            Return _customerName
        End Get
        Set(ByVal value As String)
            _customerName = value
        End Set
    End Property

    Private _contactName As String = String.Empty
    Public Property ContactName() As String
        Get
            Return _contactName
        End Get
        Set(ByVal value As String)
            _contactName = value
        End Set
    End Property

    ''' <summary>
    ''' Address is stored with LF line breaks and returned with CRLF. Example: setting "A" &amp;
    ''' vbCrLf &amp; "B" stores "A" &amp; vbLf &amp; "B", and reading gives back the CRLF form; a
    ''' bare LF also reads back as CRLF. Nothing and empty pass through unchanged.
    ''' </summary>
    Private _address As String = String.Empty
    Public Property Address() As String
        Get
            Dim value = _address
            ' The conversion runs on each read; the stored field keeps LF.
            If (Not String.IsNullOrEmpty(value)) Then value = value.Replace(vbLf, vbCrLf)
            Return value
        End Get
        Set(ByVal value As String)
            _address = value
            ' Because the setter only replaces CRLF, a value that already uses LF is stored
            ' unchanged, which is why Clone can pass the stored field back through this setter.
            If (Not String.IsNullOrEmpty(_address)) Then _address = _address.Replace(vbCrLf, vbLf)
        End Set
    End Property

    Private _installerName As String = String.Empty
    Public Property InstallerName() As String
        Get
            Return _installerName
        End Get
        Set(ByVal value As String)
            _installerName = value
        End Set
    End Property

    ''' <summary>
    ''' InstallDate and CommissioningDate default to the moment the instance is constructed, time of
    ''' day included; Clone overwrites both with the source's values.
    ''' </summary>
    Private _installDate As DateTime = DateTime.Now
    Public Property InstallDate() As DateTime
        Get
            Return _installDate
        End Get
        Set(ByVal value As DateTime)
            _installDate = value
        End Set
    End Property

    Private _commissioningDate As DateTime = DateTime.Now
    Public Property CommissioningDate() As DateTime
        Get
            Return _commissioningDate
        End Get
        Set(ByVal value As DateTime)
            _commissioningDate = value
        End Set
    End Property

    Private _personInCharge As String = String.Empty
    Public Property PersonInCharge() As String
        Get
            Return _personInCharge
        End Get
        Set(ByVal value As String)
            _personInCharge = value
        End Set
    End Property

    ''' <summary>
    ''' Comments keep the same rule as Address: stored with LF, returned with CRLF.
    ''' </summary>
    Private _comments As String = String.Empty
    Public Property Comments() As String
        Get
            Dim value = _comments
            If (Not String.IsNullOrEmpty(value)) Then value = value.Replace(vbLf, vbCrLf)
            Return value
        End Get
        Set(ByVal value As String)
            _comments = value
            If (Not String.IsNullOrEmpty(_comments)) Then _comments = _comments.Replace(vbCrLf, vbLf)
        End Set
    End Property

    ''' <summary>
    ''' Version is text with default "1" and is stored without numeric parsing.
    ''' </summary>
    Private _version As String = "1"
    Public Property Version() As String
        Get
            Return _version
        End Get
        Set(ByVal value As String)
            _version = value
        End Set
    End Property

    ''' <summary>
    ''' The type and the property share the name SystemSelection; the initializer resolves to the
    ''' enum member None.
    ''' </summary>
    Private _systemSelection As SystemSelection = SystemSelection.None
    Public Property SystemSelection() As SystemSelection
        Get
            Return _systemSelection
        End Get
        Set(ByVal value As SystemSelection)
            _systemSelection = value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so both temperatures start as Nothing and stay so until assigned; callers
    ''' must check HasValue before reading Value.
    ''' </summary>
    Private _coolingTemperature As Nullable(Of Decimal)
    Public Property CoolingTemperature() As Nullable(Of Decimal)
        Get
            Return _coolingTemperature
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _coolingTemperature = value
        End Set
    End Property

    Private _heatingTemperature As Nullable(Of Decimal)
    Public Property HeatingTemperature() As Nullable(Of Decimal)
        Get
            Return _heatingTemperature
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _heatingTemperature = value
        End Set
    End Property

    ''' <summary>
    ''' A PipeLengthEntity is created with each SystemSetting, so the property is not Nothing unless
    ''' a caller sets it so; Clone takes it through PipeLengthEntity's Clone instead of assigning
    ''' the field.
    ''' </summary>
    Private _commonPipeToBranch As New PipeLengthEntity
    Public Property CommonPipeToBranch() As PipeLengthEntity
        Get
            Return _commonPipeToBranch
        End Get
        Set(ByVal value As PipeLengthEntity)
            _commonPipeToBranch = value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so this starts at zero, the same value the DefaultValue attribute declares.
    ''' </summary>
    Private _commonHeightBetweenIndoor As Double
    <ComponentModel.DefaultValue(0)> _
    Public Property CommonHeightBetweenIndoor() As Double
        Get
            Return _commonHeightBetweenIndoor
        End Get
        Set(ByVal value As Double)
            _commonHeightBetweenIndoor = value
        End Set
    End Property

#Region "Processing Function pull down"

    ''' <summary>
    ''' All six processing options in this region start as NormalStop and are independent of one
    ''' another.
    ''' </summary>
    Private _ProcessFireAlarm As ProcessFunction = ProcessFunction.NormalStop
    Public Property ProcessFireAlarm() As ProcessFunction
        Get
            Return _ProcessFireAlarm
        End Get
        Set(ByVal value As ProcessFunction)
            _ProcessFireAlarm = value
        End Set
    End Property

    Private _ProcessPowerOutage As ProcessFunction = ProcessFunction.NormalStop
    Public Property ProcessPowerOutage() As ProcessFunction
        Get
            Return _ProcessPowerOutage
        End Get
        Set(ByVal value As ProcessFunction)
            _ProcessPowerOutage = value
        End Set
    End Property

    Private _ProcessPrivatePowerGeneration As ProcessFunction = ProcessFunction.NormalStop
    Public Property ProcessPrivatePowerGeneration() As ProcessFunction
        Get
            Return _ProcessPrivatePowerGeneration
        End Get
        Set(ByVal value As ProcessFunction)
            _ProcessPrivatePowerGeneration = value
        End Set
    End Property

    Private _ProcessSecurity As ProcessFunction = ProcessFunction.NormalStop
    Public Property ProcessSecurity() As ProcessFunction
        Get
            Return _ProcessSecurity
        End Get
        Set(ByVal value As ProcessFunction)
            _ProcessSecurity = value
        End Set
    End Property

    Private _ProcessGeneral As ProcessFunction = ProcessFunction.NormalStop
    Public Property ProcessGeneral() As ProcessFunction
        Get
            Return _ProcessGeneral
        End Get
        Set(ByVal value As ProcessFunction)
            _ProcessGeneral = value
        End Set
    End Property

    Private _ProcessDemand As ProcessFunction = ProcessFunction.NormalStop
    Public Property ProcessDemand() As ProcessFunction
        Get
            Return _ProcessDemand
        End Get
        Set(ByVal value As ProcessFunction)
            _ProcessDemand = value
        End Set
    End Property

#End Region

#Region "Priority pull down"

    ''' <summary>
    ''' Only the fire-alarm and power-outage cases carry a ReturnMethod; both default to
    ''' ReturnDirection.
    ''' </summary>
    Private _ReturnMethodFireAlarm As ReturnMethod = ReturnMethod.ReturnDirection
    Public Property ReturnMethodFireAlarm() As ReturnMethod
        Get
            Return _ReturnMethodFireAlarm
        End Get
        Set(ByVal value As ReturnMethod)
            _ReturnMethodFireAlarm = value
        End Set
    End Property

    Private _ReturnMethodPowerOutage As ReturnMethod = ReturnMethod.ReturnDirection
    Public Property ReturnMethodPowerOutage() As ReturnMethod
        Get
            Return _ReturnMethodPowerOutage
        End Get
        Set(ByVal value As ReturnMethod)
            _ReturnMethodPowerOutage = value
        End Set
    End Property

    ''' <summary>
    ''' PriorityArrayDetect and EventPriority are plain integers, 8 and 7 by default, with no range
    ''' check on set.
    ''' </summary>
    Private _PriorityArrayDetect As Integer = 8
    Public Property PriorityArrayDetect() As Integer
        Get
            Return _PriorityArrayDetect
        End Get
        Set(ByVal value As Integer)
            _PriorityArrayDetect = value
        End Set
    End Property

    Private _EventPriority As Integer = 7
    Public Property EventPriority() As Integer
        Get
            Return _EventPriority
        End Get
        Set(ByVal value As Integer)
            _EventPriority = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' pscおりか連携パラメタ
    ''' </summary>
    Private _TogetherSmartManager As Permissions = Permissions.NotAllowed
    ''' <summary>
    ''' Defaults to NotAllowed, unlike the five Allowed switches that follow.
    ''' </summary>
    Public Property TogetherSmartManager() As Permissions
        Get
            Return Me._TogetherSmartManager
        End Get
        Set(ByVal value As Permissions)
            Me._TogetherSmartManager = value
        End Set
    End Property


    ''' <summary>
    ''' The five Allowed switches from here on all start as Allowed.
    ''' </summary>
    Private _AllowedSchedule As Permissions = Permissions.Allowed
    Public Property AllowedSchedule() As Permissions
        Get
            Return Me._AllowedSchedule
        End Get
        Set(ByVal value As Permissions)
            Me._AllowedSchedule = value
        End Set
    End Property

    Private _AllowedCalendar As Permissions = Permissions.Allowed
    Public Property AllowedCalendar() As Permissions
        Get
            Return Me._AllowedCalendar
        End Get
        Set(ByVal value As Permissions)
            Me._AllowedCalendar = value
        End Set
    End Property

    Private _AllowedTrendLogReadRange As Permissions = Permissions.Allowed
    Public Property AllowedTrendLogReadRange() As Permissions
        Get
            Return Me._AllowedTrendLogReadRange
        End Get
        Set(ByVal value As Permissions)
            Me._AllowedTrendLogReadRange = value
        End Set
    End Property

    Private _AllowedAccumulator As Permissions = Permissions.Allowed
    Public Property AllowedAccumulator() As Permissions
        Get
            Return Me._AllowedAccumulator
        End Get
        Set(ByVal value As Permissions)
            Me._AllowedAccumulator = value
        End Set
    End Property

    Private _AllowedSubscribeCOV As Permissions = Permissions.Allowed
    Public Property AllowedSubscribeCOV() As Permissions
        Get
            Return Me._AllowedSubscribeCOV
        End Get
        Set(ByVal value As Permissions)
            Me._AllowedSubscribeCOV = value
        End Set
    End Property


    ''' <summary>
    ''' Typed wrapper over the ICloneable implementation, so callers get a SystemSetting without
    ''' casting.
    ''' </summary>
    Public Function Clone() As SystemSetting
        Return DirectCast(CloneableClone(), SystemSetting)
    End Function

    ''' <summary>
    ''' Builds a new SystemSetting and assigns every stored member through its property setter. A
    ''' property added to this class must also be added here, or the copy keeps the field's default
    ''' instead of the source's value.
    ''' </summary>
    Protected Function CloneableClone() As Object Implements System.ICloneable.Clone
        Dim result As New SystemSetting
        ' Enum, number, date and string members are copied by value or by shared immutable
        ' reference, so later edits to either object do not reach the other through them.
        With result
            .BuildingName = _buildingName
            .SystemName = _systemName
            .ControllerID = _controllerID
            .ControllerNo = _controllerNo
            .IntegrationServer = _integrationServer
            .GatewayCount = _gatewayCount
            .LocalServerCount = _localServerCount
            .RemoteWatchServerCount = _remoteWatchServerCount
            .ControllerBuiltInIO = _controllerBuiltInIO
            .IOKitCount = _ioKitCount
            .IndoorUnitCount = _indoorUnitCount
            .DailyReport = _dailyReport
            .MonthlyReport = _monthlyReport
            .LinkageLockCentralizedControl = _linkageLockCentralizedControl
            .DateTimeFormat = _dateTimeFormat
            .FirstDayOfWeek = _firstDayOfWeek
            .ScheduleOperationCentralizedControl = _scheduleOperationCentralizedControl
            .ScheduleSettingUnit = _scheduleSettingUnit
            .EnergyMonitoring = _energyMonitoring
            .PulseConstants = _pulseConstants
            .DivideType = _divideType
            .ReportByBill = _reportByBill
            .FilterSignView = _filterSignView
            .WholeBuildingDisplayMode = _wholeBuildingDisplayMode
            .NumberOfBlockDisplayButtons = _numberOfBlockDisplayButtons
            .NumberOfTenantDisplayButtons = _numberOfTenantDisplayButtons
            .NumberOfAreaDisplayButtons = _numberOfAreaDisplayButtons
            .NumberOfRCGroupIndoorDisplayButtons = _numberOfRCGroupIndoorDisplayButtons
            .BackLightSaveCount = _backLightSaveCount
            .CodeFileLanguage = _codeFileLanguage
            .TemperatureInterval = _temperatureInterval
            .TemperatureUnit = _temperatureUnit
            .SignalLogic = _signalLogic

            ' These members are read through their properties rather than their fields; the
            ' getters return the fields unchanged, so the result is the same.
            .ProcessFireAlarm = ProcessFireAlarm
            .ProcessPowerOutage = ProcessPowerOutage
            .ProcessPrivatePowerGeneration = ProcessPrivatePowerGeneration
            .ProcessSecurity = ProcessSecurity
            .ProcessGeneral = ProcessGeneral
            .ProcessDemand = ProcessDemand
            .ReturnMethodFireAlarm = ReturnMethodFireAlarm
            .ReturnMethodPowerOutage = ReturnMethodPowerOutage
            .PriorityArrayDetect = PriorityArrayDetect
            .EventPriority = EventPriority

            ' pscおりか連携
            .TogetherSmartManager = TogetherSmartManager

            .AllowedSchedule = AllowedSchedule
            .AllowedCalendar = AllowedCalendar
            .AllowedTrendLogReadRange = AllowedTrendLogReadRange
            .AllowedAccumulator = AllowedAccumulator
            .AllowedSubscribeCOV = AllowedSubscribeCOV

            ' Contacts gets a fresh array of the same length holding the same strings, so
            ' replacing an element in the copy's array leaves the original's array alone. Example:
            ' a ten-slot array with two filled yields a new ten-slot array with the same two
            ' filled.
            Dim length = _contacts.Length
            Dim values(length - 1) As String
            ' An empty source array gives length 0, and Dim values(-1) then declares a zero-length
            ' array, so the loop does not run and the copy is empty too.
            For i As Integer = 0 To length - 1
                values(i) = _contacts(i)
            Next
            .Contacts = values
            .ServiceCompanyID = _serviceCompanyID
            .CenterServerIpAddress = _centerServerIpAddress
            .Building = _building
            .PropertyNo = _propertyNo
            .PropertyName = _propertyName
            .CustomerName = _customerName
            .ContactName = _contactName
            ' Address and Comments are passed in their stored LF form; the setters find no CRLF to
            ' replace and store them as they are.
            .Address = _address
            .InstallerName = _installerName
            ' These overwrite the construction-time Now defaults of the new instance with the
            ' source's dates.
            .InstallDate = _installDate
            .CommissioningDate = _commissioningDate
            .PersonInCharge = _personInCharge
            .Comments = _comments
            .Version = _version
            .SystemSelection = _systemSelection
            ' Nullable values copy across including the no-value state.
            .CoolingTemperature = _coolingTemperature
            .HeatingTemperature = _heatingTemperature
            ' Unlike every other member, this one goes through PipeLengthEntity.Clone rather than
            ' assigning the field.
            .CommonPipeToBranch = _commonPipeToBranch.Clone
            .CommonHeightBetweenIndoor = _commonHeightBetweenIndoor
        End With
        Return result
    End Function
End Class

End Namespace
