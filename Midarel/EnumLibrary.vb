' Enumerations shared across the program, covering system selection, form kinds, schedules, server
' and controller types, unit types, temperature settings and indoor model types. Several members
' carry a ValueAttribute (or its short form Value) from PSC.Framework.Attribute, which holds
' display text or a numeric setting apart from the member's own number. Days, UnitTypes and
' OutputLineTypes use one bit per member so that values can be combined with Or and tested with
' And. Many enums reserve None at 0 or -1 as the "nothing chosen" value, so the first real
' member's number depends on where None sits.
Imports PSC.Framework.Attribute

Public Enum SystemSelection
    None = 0
    Wizaed = 1
    Piping = 2
    Quick = 3
End Enum

Public Enum EformType

    None = 0
    System = 1
    Home = 2
    HPCombination = 3
    TotalHeatCombination = 4
    SubSystem = 5
    PipeSizingTable = 6
    ApplicationEfom = 7
    FanSelectionTable = 8
    CentralMachineRoomIndoorEform = 9
    IconControl = 10
    FACSHomeEform = 11 'A5 Form Homeform template for FACS Tool
    PiperEform = 12
    RatedCapacity = 13
    AutoAddress = 14
    WithIndoorImageWiring = 15
    VRFEnergyAnalysis = 16
    MonthlyCO2AnalysisReport = 17
    EnergyReport = 18
    VRFLoadSchedule = 19
    Wiring = 20
End Enum


''' <summary>
''' None is -1, so the unnumbered members that follow count on from it: Negative is 0 and Positive
''' is 1.
''' </summary>
Public Enum SignalLogics
    None = -1
    Negative
    Positive
End Enum


Public Enum LanguageFile
    TXT
    XML
End Enum

Public Enum WholeBuildingDisplayModes
    Block
    Tenant
    Area
    NumberOfRCGroupIndoor
End Enum


Public Enum ScheduleSettingUnits
    Area
    NumberOfRCGroupIndoor
End Enum


Public Enum StartOfDays
    Sunday
    Monday
End Enum


Public Enum TallyClassifications
    NotApplicable
    Union
    Tenant
End Enum


Public Enum FireSignal
    NoFire
    SameRooms
    WholeGroup
    SpecificRooms
End Enum


Public Enum SortDirection
    Ascending
    Descending
End Enum


Public Enum TrimmingTypes
    None
    Left
    Right
    Both
End Enum


''' <summary>
''' Day n is bit n-1, giving the value 2^(n-1). For example, days 1 and 3 combine as 1 Or 4 = 5. Day
''' 31 is 2^30, which is the highest single bit that fits in a positive Int32. The type has no Flags
''' attribute, so a combined value prints as its number.
''' </summary>
Public Enum Days
    _1 = 1
    _2 = 2
    _3 = 4
    _4 = 8
    _5 = 16
    _6 = 32
    _7 = 64
    _8 = 128
    _9 = 256
    _10 = 512
    _11 = 1024
    _12 = 2048
    _13 = 4096
    _14 = 8192
    _15 = 16384
    _16 = 32768
    _17 = 65536
    _18 = 131072
    _19 = 262144
    _20 = 524288
    _21 = 1048576
    _22 = 2097152
    _23 = 4194304
    _24 = 8388608
    _25 = 16777216
    _26 = 33554432
    _27 = 67108864
    _28 = 134217728
    _29 = 268435456
    _30 = 536870912
    _31 = 1073741824
End Enum


Public Enum ReportType
    None
    Daily
    Monthly
End Enum


''' <summary>
''' The numbers match BackupScheduleTypes: None is -1, Daily 0, Weekly 1 and Monthly 2.
''' </summary>
Public Enum Scheduling
    None = -1
    Daily
    Weekly
    Monthly
End Enum


Public Enum ConfirmResults
    Yes
    No
End Enum


Public Enum ObjectTypes
    File
    Table
End Enum


Public Enum OperatorType
    ''' <summary>
    ''' The brackets let the keywords And and Or be used as member names.
    ''' </summary>
    [And]
    [Or]
End Enum


Public Enum ServerTypes
    None = 0
    WebServer = 1
    MasterServer = 2
    Gateway = 3
    ''' <summary>
    ''' The trailing underscore carries the attribute onto the next line, so the text belongs to
    ''' Lsv4e. Lsv4e continues after Gateway = 3 and becomes 4, and the members after it count up to
    ''' Old = 12.
    ''' </summary>
    <ValueAttribute("BMS-LSV4E and BMS-STBN05E")> _
    Lsv4e
    <ValueAttribute("BMS-LSV6E and BMS-STBN06E")> _
    Lsv6e
    Stbn10
    Stbn08e
    Stbn09ul
    Stbn10e
    TouchScreenTypeCT
    TWA_Down
    Old
End Enum

Public Enum BackupScheduleTypes
    None = -1
    Daily = 0
    Weekly = 1
    Monthly = 2
End Enum

Public Enum DetectionType
    None
End Enum

Public Enum Permissions
    NotAllowed
    Allowed
End Enum

Public Enum ProcessFunction
    NormalStop
    ProhibitedOperation
    DisasterStop
End Enum

Public Enum Prohibited
    Fixed
    DailyReport
    BackupDB
    CFRam
    CopyLogFile
End Enum

Public Enum ReturnMethod
    ReturnDirection
    InstantReturn
End Enum

Public Enum TemperatureUnits
    ExcludingWbcCelsius
    Celsius
    Fahrenheit
End Enum

''' <summary>
''' The member numbers 1 and 2 are codes only. The real step size, 1.0 or 0.5, is held in the
''' attribute, so the enum number must not be used as the interval.
''' </summary>
Public Enum TemperatureIntervals
    <ValueAttribute(1.0)> One = 1
    <ValueAttribute(0.5)> ZeroPointFive = 2
End Enum


''' <summary>
''' The numbers are grouped in bands of ten by family, for example touch screen at 0–2, compliant
''' manager at 10–13 and BACnet at 30–33. None is -1 with empty text, and Unknown is 999, which is
''' outside every band.
''' </summary>
Public Enum SystemTypes
    <ValueAttribute("")> None = -1
    <ValueAttribute("Touch Screen Controller")> TouchScreen = 0
    <ValueAttribute("Touch Screen Controller 0 Series")> TouchScreen0Series = 1
    <ValueAttribute("Touch Screen Controller 1 Series")> TouchScreen1Series = 2
    <ValueAttribute("Compliant Manager")> Compliant = 10
    <ValueAttribute("Compliant Manager 0 Series")> Compliant0Series = 11
    <ValueAttribute("Compliant Manager 1 Series")> Compliant1Series = 12
    <ValueAttribute("Seemas")> Seemas = 13
    <ValueAttribute("Web Based Controller")> WebBased = 20
    <ValueAttribute("BACnet")> BACnet = 30
    <ValueAttribute("BACnet GW")> BACnetGW = 31
    <ValueAttribute("BACnet Icont")> BACnetIcont = 32
    <ValueAttribute("BACnet AAC")> BACnetAAC = 33
    <ValueAttribute("LonWorks")> LonWorks = 40
    <ValueAttribute("Modbus")> Modbus = 50
    <ValueAttribute("DSPS")> DSPS = 60
    <ValueAttribute("ASPS")> ASPS = 61
    <ValueAttribute("MSPS")> MSPS = 62
    <ValueAttribute("BMS")> BMS = 63
    <ValueAttribute("CSIS")> CSIS = 70
    <ValueAttribute("F2NSS")> F2NSS = 71
    <ValueAttribute("CODEM2")> CODEM2 = 72
    <ValueAttribute("F2NTA")> F2NTA = 73
    <ValueAttribute("CM9x FRAMs")> CM9xFRAMs = 80
    <ValueAttribute("CM10x FRAMs")> CM10xFRAMs = 81
    <ValueAttribute("CM11x FRAMs")> CM11xFRAMs = 82
    <ValueAttribute("CM12x TS")> CM12xTS = 83
    <ValueAttribute("ThermoSight Center")> ThermoSightCenter = 90
    <ValueAttribute("WIFI Controller")> WIFIController = 100
    <ValueAttribute("GM")> GM = 110
    <ValueAttribute("PACE Plus W")> PACE_PlusW = 120
    <ValueAttribute("Mirage W")> Mirage_W = 121
    <ValueAttribute("Bellezza W")> Bellezza_W = 122
    <ValueAttribute("Mirage High")> Mirage_High = 123
    <ValueAttribute("Unknown")> Unknown = 999
End Enum

''' <summary>
''' Each member is its own bit, so a mixed selection is the Or of its parts. For example, SMMS Or
''' SHRM = 6. None (0) means no bit is set.
''' </summary>
<Flags()> _
Public Enum UnitTypes
    None = 0
    MiniSMMS = 1
    SMMS = 2
    SHRM = 4
    DI_SDI = 8
    SMMSI = 16
    SingleAce = 32
    Ice = 64
    Update = 128
    Other = 256
    SHRMI = 512
End Enum

Public Enum PowerUnits
    Horsepower
    Ton
End Enum

Public Enum PhaseSystem
    None = 0
    ''' <summary>
    ''' Each member's number equals its phase count. Single needs brackets because it is a keyword.
    ''' </summary>
    [Single] = 1
    Three = 3
End Enum

Public Enum LoadType
    HL_D
    HL
    CL_D
    CL
    LOAD
    SHL_D
    SHL
    SCL_D
    SCL
    SH
    HI
    TH_D
    HO
    TH
End Enum

Public Enum IconControlSortStyle
    None
    AlphabeticallyAscendingAlphaNumeric
    AlphabeticallyDescendingAlphaNumeric
    NumericallyAscendingAlphaNumeric
    NumericallyDescendingAlphaNumeric
    SizeAscending
    SizeDescending
End Enum

Public Enum IconControlFilterType
    None
    View
    [Object]
    Custom
    RejectedInputOutput
    LinkedInputOutput
End Enum

<Flags()> _
Public Enum OutputLineTypes
    None = 0
    Piping = 1
    Wiring = 2
    ''' <summary>
    ''' All equals Piping Or Wiring (1 Or 2 = 3), so checking All with And matches either kind.
    ''' </summary>
    All = 3
End Enum

Public Enum LoadBalance
    NotApplied = 0
    Applied = 1
End Enum

Public Enum ModelTypes
    None = 0
    ''' <summary>
    ''' From FourWay at 1 up to FAIntake at 14, the numbers run in order. HighWall3 sits at 23
    ''' instead of next to HighWall1 and HighWall2 at 9 and 10. Some display text is kept in
    ''' Japanese exactly as stored.
    ''' </summary>
    <Value("4-way Air Discharge Cassette")> FourWay = 1
    <Value("Compact 4-way Air Discharge Cassette Type")> FourWayCompact = 2
    <Value("2-way Air discharge Cassette type")> TwoWay = 3
    <Value("1-way Air discharge Cassette type")> OneWay = 4
    <Value("Concealed Duct Standard Type")> ConcealedDuct = 5
    <Value("Concealed Duct High Static Pressure Type")> ConcealedDuctHSP = 6
    <Value("Slim Duct Type")> SlimDuct = 7
    <Value("Under Ceiling Type")> UnderCeiling = 8
    <Value("High Wall Type (1series)")> HighWall1 = 9
    <Value("High Wall Type (2series)")> HighWall2 = 10
    <Value("Floor Standing Cabinet Type")> FSCabinet = 11
    <Value("Floor Standing Concealed Type")> FSConcealed = 12
    <Value("Floor Standing Type")> FloorStanding = 13
    <Value("Fresh Air Intake Indoor Unit")> FAIntake = 14

    <Value("天カセ1方向 小型")> OneWayCompact = 15
    <Value("床置大容量直吹")> FSDirect = 16
    <Value("床置大容量ダクト")> FSDuct = 17
    <Value("厨房用天吊")> UCKitchen = 18
    <Value("設備用パッケージ")> EquipmentPackage = 19
    <Value("汎用機器")> GeneralPurpose = 20
    <Value("全熱交換機")> HeatExchange = 21
    <Value("ホテルカスタム")> HotelCustom = 22
    <Value("High Wall Type (3series)")> HighWall3 = 23
    <Value("直膨コイル付全熱交換ユニット")> DirectExpansion = 24
    <Value("コンソールタイプ")> ConsoleType = 25
    <Value("デジタルIOインターフェース")> DigitalIO = 26
End Enum
