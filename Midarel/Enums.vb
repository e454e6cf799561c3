Imports System
Imports PSC.Framework

''' <summary>
''' IF功能
''' </summary>
Public Enum IFFunctions
  ''' <summary>
  ''' 未选择
  ''' </summary>
  None = 0
  ''' <summary>
  ''' 脉冲
  ''' </summary>
  Pulse = 1
  ''' <summary>
  ''' CNTR I/O
  ''' </summary>
  ControllerIO = 2
  ''' <summary>
  ''' Digital I/O
  ''' </summary>
  DigitalIO = 3
  ''' <summary>
  ''' IOKIT
  ''' </summary>
  IOKit = 4
End Enum

''' <summary>
''' IO功能
''' </summary>
Public Enum IOFunctions
  ''' <summary>
  ''' 0 marks an unset function and is the default value of a field of this type.
  ''' </summary>
  None = 0
  ''' <summary>
  ''' 火警
  ''' </summary>
  FireAlarm = 1
  ''' <summary>
  ''' 门锁
  ''' </summary>
  DoorLock = 2
  ''' <summary>
  ''' 故障
  ''' </summary>
  FaultSignal = 3
  ''' <summary>
  ''' 电表
  ''' </summary>
  PowerMeter = 4
  ''' <summary>
  ''' 需量
  ''' </summary>
  Demand = 5
  ''' <summary>
  ''' 外部设备
  ''' </summary>
  ExternalDevice = 6
  ''' <summary>
  ''' 停电
  ''' </summary>
  PowerOutage = 7
  ''' <summary>
  ''' 保安
  ''' </summary>
  Security = 8
  ''' <summary>
  ''' 自发电
  ''' </summary>
  PrivatePowerGeneration = 9
  ''' <summary>
  ''' 一般
  ''' </summary>
  General = 10
End Enum

''' <summary>
''' 控制优先号
''' </summary>
Public Enum ControlPriorityObjects
  ''' <summary>
  ''' There is no None member. A default-initialised field reads as Control.
  ''' </summary>
  Control = 0
  Scheduler = 1
  FireAlarm = 2
  PowerOutage = 3
  PrivatePowerGeneration = 4
  Security = 5
  General = 6
  Demand = 7
End Enum

''' <summary>
''' 控制输入
''' </summary>
Public Enum ControlInputTypes
  ''' <summary>
  ''' 接口
  ''' </summary>
  [Interface] = 0
  ''' <summary>
  ''' 强电联锁
  ''' </summary>
  ControlLink = 1
End Enum

''' <summary>
''' 国家
''' </summary>
Public Enum CountryTypes
  ''' <summary>
  ''' Other is 0 and therefore the default value.
  ''' </summary>
  Other = 0
  ''' <summary>
  ''' 日本型
  ''' </summary>
  Japan = 1
  ''' <summary>
  ''' 北美型
  ''' </summary>
  NorthAmerica = 2
  ''' <summary>
  ''' 国内型
  ''' </summary>
  Domestic = 3
End Enum

''' <summary>
''' Cov发信地址
''' </summary>
Public Enum CovSendAddressTypes
  ''' <summary>
  ''' None is -1, so a default-initialised field reads as SameSegmentBroadcast, not None.
  ''' </summary>
  None = -1
  ''' <summary>
  ''' 同一段广播
  ''' </summary>
  SameSegmentBroadcast = 0
  ''' <summary>
  ''' 全域广播
  ''' </summary>
  GlobalBroadcast = 1
  ''' <summary>
  ''' 同一段单播
  ''' </summary>
  SameSegmentUnicast = 2
  ''' <summary>
  ''' 不同段单播
  ''' </summary>
  OtherSegmentUnicast = 3
End Enum

''' <summary>
''' Cov传输方式
''' </summary>
Public Enum CovTransmissionMethodTypes
  ''' <summary>
  ''' A default-initialised field reads as NotUse, not None.
  ''' </summary>
  None = -1
  NotUse = 0
  Use = 1
End Enum

''' <summary>
''' 控制器号码
''' </summary>
Public Enum ControllerNoTypes
  ''' <summary>
  ''' No member is 0, so a default-initialised field holds a value that names no controller.
  ''' </summary>
  No1 = 1
  No2 = 2
  No3 = 3
  No4 = 4
  No5 = 5
End Enum

''' <summary>
''' 循环器Instance Number
''' </summary>
Public Enum DeviceInstanceNumberTypes
  ''' <summary>
  ''' A default-initialised field reads as Low1byte, not None.
  ''' </summary>
  None = -1
  Low1byte = 0
  Low2byte = 1
  UserSetting = 2
End Enum

''' <summary>
''' 集中控制
''' </summary>
Public Enum CentralizedControlTypes
  ''' <summary>
  ''' 禁止
  ''' </summary>
  NotAllowed = 0
  ''' <summary>
  ''' 容许
  ''' </summary>
  Allowed = 1
  ''' <summary>
  ''' These two follow Allowed numerically but have no description of their own.
  ''' </summary>
  Pattern2 = 2
  Pattern3 = 3
End Enum

''' <summary>
''' 容量单位
''' </summary>
Public Enum CapacityUnits
  ''' <summary>
  ''' Kw is 0 and the default.
  ''' </summary>
  Kw = 0
  Btu = 1
End Enum

''' <summary>
''' 热量单位
''' </summary>
Public Enum CaloricUnits
  ''' <summary>
  ''' Kwh is 0 and the default.
  ''' </summary>
  Kwh = 0
  Btuh = 1
End Enum

''' <summary>
''' 分志式
''' </summary>
Public Enum DivideTypes
  ''' <summary>
  ''' 包括加热器
  ''' </summary>
  IncludingHeater = 0
  ''' <summary>
  ''' 按比例分容量
  ''' </summary>
  ProportionalPower = 1
  ''' <summary>
  ''' 平均分容量
  ''' </summary>
  Equality = 2
  ''' <summary>
  ''' 不包括加热器
  ''' </summary>
  NotIncludingHeater = 3
End Enum

''' <summary>
''' EnergySaveCapacityDemand
''' </summary>
Public Enum EnergyMonitorings
  Void = 0
  VoidWithCapacityDemand = 1
  VoidWithOperationHours = 2
End Enum

''' <summary>
''' 是否显示List窗口
''' </summary>
Public Enum ListDisplays
  NotDisplay = 0
  Display = 1
End Enum

''' <summary>
''' 避免被占用额度
''' </summary>
<System.Flags()> _
Public Enum ModelOptions
  ''' <summary>
  ''' Powers of two so options combine: Duct Or Heater = 5.
  ''' </summary>
  None = 0
  ''' <summary>
  ''' 风道式
  ''' </summary>
  Duct = 1
  ''' <summary>
  ''' PMV
  ''' </summary>
  Pmv = 2
  ''' <summary>
  ''' 加热器
  ''' </summary>
  Heater = 4
End Enum

''' <summary>
''' IOKIT通道数量
''' </summary>
Public Enum IOKitChannelCountTypes
  ''' <summary>
  ''' 系统连接1个IOKIT
  ''' </summary>
  IOKit1 = 1
  ''' <summary>
  ''' 系统连接2个IOKIT
  ''' </summary>
  IOKit2 = 2
End Enum

''' <summary>
''' 室内机台数
''' </summary>
Public Enum IndoorCountTypes
  ''' <summary>
  ''' A default-initialised field reads as Both, not None.
  ''' </summary>
  None = -1
  Both = 0
  ParentOnly = 1
End Enum

''' <summary>
''' DI CN接点对数
''' </summary>
Public Enum CustomCombinations
  ''' <summary>
  ''' Values are bit positions 1, 2, 4, 8, not contact counts. Triple is 4, so a count cannot be
  ''' read from the number.
  ''' </summary>
  None = 0
  ''' <summary>
  ''' 1P
  ''' </summary>
  [Single] = 1
  ''' <summary>
  ''' 2P
  ''' </summary>
  Twin = 2
  ''' <summary>
  ''' 3P
  ''' </summary>
  Triple = 4
  ''' <summary>
  ''' 2Px2
  ''' </summary>
  DoubleTwin = 8
End Enum

''' <summary>
''' 定制类型
''' </summary>
Public Enum CustomTypes
  ''' <summary>
  ''' 空
  ''' </summary>
  None = 0
  ''' <summary>
  ''' DI
  ''' </summary>
  DI = 1
  ''' <summary>
  ''' SDI
  ''' </summary>
  SDI = 2
End Enum

''' <summary>
''' 升级文件格式
''' </summary>
Public Enum DxfFormats
  ''' <summary>
  ''' 默认的格式
  ''' </summary>
  DefaultLimit = 512
  ''' <summary>
  ''' 适用于Version14
  ''' </summary>
  Version14 = 1024
End Enum

''' <summary>
''' 文件操作
''' </summary>
<Flags()> _
  Public Enum FileOperation
  ''' <summary>
  ''' Powers of two so operations combine: Zip Or Delete = 9.
  ''' </summary>
  None = 0
  ''' <summary>
  ''' 压缩
  ''' </summary>
  Zip = 1
  ''' <summary>
  ''' 解压
  ''' </summary>
  UnZip = 2
  ''' <summary>
  ''' 转换
  ''' </summary>
  Convert = 4
  ''' <summary>
  ''' 删除
  ''' </summary>
  Delete = 8
  ''' <summary>
  ''' 验证
  ''' </summary>
  Check = 16
  ''' <summary>
  ''' 移动
  ''' </summary>
  Move = 32
  ''' <summary>
  ''' 改名
  ''' </summary>
  Rename = 64
  ''' <summary>
  ''' 目录
  ''' </summary>
  Directory = 128
  ''' <summary>
  ''' 展开
  ''' </summary>
  Unpacking = 256
End Enum

''' <summary>
''' 美洲型创建方式
''' </summary>
  Public Enum BuildingTypes
  ''' <summary>
  ''' 新筑
  ''' </summary>
  NewConstruction = 0
  ''' <summary>
  ''' 既存
  ''' </summary>
  Established = 1
  ''' <summary>
  ''' 置换
  ''' </summary>
  Replacement = 3
  ''' <summary>
  ''' 增设
  ''' </summary>
  Expansion = 5
End Enum

''' <summary>
''' 直径(管径)单位
''' </summary>
  Public Enum DiameterUnits
  ''' <summary>
  ''' 公制
  ''' </summary>
  Millimeter = 0
  ''' <summary>
  ''' 英制
  ''' </summary>
  Inch = 1
End Enum

''' <summary>
''' 长度(制冷剂管长度)单位
''' </summary>
Public Enum LengthUnits
  ''' <summary>
  ''' 公制(m)
  ''' </summary>
  Meter = 0
  ''' <summary>
  ''' 英制(ft)
  ''' </summary>
  Feet = 1
End Enum

''' <summary>
''' 重量(制冷剂重量)单位
''' </summary>
  Public Enum GravityUnits
  ''' <summary>
  ''' Kg is 0 and the default.
  ''' </summary>
  Kg = 0
  Lbs = 1
End Enum

''' <summary>
''' 字节顺序
''' </summary>
  Public Enum ByteOrders
  ''' <summary>
  ''' Intel
  ''' </summary>
  Intel = 0
  ''' <summary>
  ''' Motorola
  ''' </summary>
  Motorola = 1
End Enum

''' <summary>
''' 报表格式类型
''' </summary>
Public Enum DateTimeFormats
  ''' <summary>
  ''' 用于换行符
  ''' </summary>
  None = 0
  ''' <summary>
  ''' Stored and compared by number. Only the numeric value identifies a pattern.
  ''' </summary>
  Pattern1 = 1
  Pattern2 = 2
  Pattern3 = 3
  Pattern4 = 4
  Pattern5 = 5
  Pattern6 = 6
  Pattern7 = 7
  Pattern8 = 8
  Pattern9 = 9
End Enum

''' <summary>
''' 格式化区域
''' </summary>
Public Enum FormatAreas
  ''' <summary>
  ''' 用于换行符
  ''' </summary>
  None = 0
  ''' <summary>
  ''' ReportFileManager reads the whole Header and Body format strings under key "-1". Per-index
  ''' Header and Field entries map positions to property names.
  ''' </summary>
  Header = 1
  Type = 2
  Body = 3
  Field = 4
  Source = 5
  Footer = 6
  Data = 7
  Unit = 8
  Total = 9
  Message = 10
  Application = 11
  Infomation = 12
  Block = 13
End Enum

''' <summary>
''' 控制项目
''' </summary>
Public Enum ControlObjects
  ''' <summary>
  ''' Each attribute names the ControlObjectTypes member the object maps to. Settable items use
  ''' BO, MO or AO. Refer, state and alarm items use BI, MI or AI.
  ''' </summary>
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BO)> _
  Maneuvering = 0
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BI)> _
  ManeuveringState = 1
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BI)> _
  Alarm = 2
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MO)> _
  Mode = 3
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MI)> _
  ModeRefer = 4
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MO)> _
  AirCapacity = 5
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MI)> _
  AirCapacityRefer = 6
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MO)> _
  AirDirection = 7
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MI)> _
  AirDirectionRefer = 8
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MO)> _
  ProhibitedOperation = 9
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.MI)> _
  ProhibitedOperationRefer = 10
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BI)> _
  FilterSign = 11
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.AO)> _
  TemperatureSetting = 12
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.AI)> _
  TemperatureSettingRefer = 13
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.AI)> _
  AirTemperature = 14
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BI)> _
  CommunicationErrorDIO = 15
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BI)> _
  NightLowNoiseRefer = 16
  <PSC.Framework.Attribute.ValueAttribute(ControlObjectTypes.BI)> _
  CommunicationErrorObject = 17
End Enum

''' <summary>
''' 控制对象类型
''' </summary>
Public Enum ControlObjectTypes
  ''' <summary>
  ''' 空
  ''' </summary>
  None = -1
  ''' <summary>
  ''' None is -1, so a default-initialised field reads as AI.
  ''' </summary>
  AI = 0
  AO = 1
  AV = 2
  BI = 3
  BO = 4
  BV = 5
  MI = 6
  MO = 7
  MV = 8
  DI = 9
End Enum

''' <summary>
''' 默认节日格式
''' </summary>
Public Enum FirstDayOfWeeks
  ''' <summary>
  ''' None is 0 and the default.
  ''' </summary>
  None = 0
  Sunday = 1
  Monday = 2
End Enum

''' <summary>
''' 计算式类型
''' </summary>
Public Enum EquationTypes
  ''' <summary>
  ''' Values run in declaration order, not by letter: B1 is 4 and X is 9.
  ''' </summary>
  None = 0
  A1 = 1
  A2 = 2
  A3 = 3
  B1 = 4
  B2 = 5
  B3 = 6
  C1 = 7
  D1 = 8
  X = 9
  Y = 10
  Z = 11
End Enum
