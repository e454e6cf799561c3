' Holds the complete configuration of one system: product details, system and option settings,
' server, outdoor, indoor, zone, I/O kit, mail, joint, unit and integration settings, and a log
' list. The constructor creates every part empty, and the indoor collection is always built over
' the zone tree's children, so replacing ZoneSetting rebuilds it. The first entry of the server
' list is treated as the main controller, and the entries after it serve as gateway or
' intelligent-unit servers. GetChannelSerialNo picks a counting routine by SystemType, and each
' routine walks the interfaces in a fixed order and returns the 1-based position of a channel
' among the channels it counts. Identifiers compared during that walk come from
' GetInterfaceUniqueNo. CloneableClone builds a fresh instance and fills it from each part's own
' Clone, copying some parts by assignment and others by AddRange.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports PSC.Framework.Attribute
Imports PSC.Framework.Net

Namespace Entity
''' <summary>
''' システム設定
''' </summary>
''' <remarks></remarks>
Public Class Settings
    Implements ICloneable

#Region " コンストラクタ等 "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal system As SystemTypes)
        ' The passed system type overrides the field's WebBased initializer, and the same
        ' parameter also goes to ControllerBuildInSetting below.
        Me._systemType = system

        ' Setting these to values equal to their DefaultValue attributes means XmlSerializer
        ' leaves them out of the output until they are changed.
        ServerType = ServerTypes.None
        SystemModelNo = 0

        Me._systemSetting = New SystemSetting()
        Me._optionSetting = New OptionEntity()
        Me._serverSettings = New ServerSettingCollection()
        Me._outdoorSettings = New OutdoorSettingCollection()
        ' The zone tree is named from the building name of the SystemSetting created just above,
        ' so that line must run before this one.
        Me._zoneSetting = New ZoneComposite(Me._systemSetting.BuildingName)
        ' The indoor collection wraps the zone tree's Children, so it must be created after the
        ' zone; it is marked XmlIgnore and is rebuilt instead of serialized.
        Me._indoorSettings = New IndoorSettingCollection(_zoneSetting.Children)
        Me._levelSetting = New LevelSetting()
        Me._demandCollection = New DemandCollection()
        Me._zoneNameSetting = New ZoneNameSetting()
        ' This setting is built from the constructor argument only, so assigning SystemType later
        ' does not rebuild it.
        Me._controllerBuildInSetting = New ControllerBuildInSetting(system)
        Me._ioKitSettings = New IOKitCollection()
        Me._mailSetting = New MailSettingEntity()
        Me._jointSettings = New JointSettingCollection()
        Me._fsUnitSettings = New FSUnitSettingCollection()
        Me._dummyCollection = New DummyCollection()
        Me._centralControllerSetting = New CentralControllerEntity()
        Me.ControlCommunicationSetting = New ControlCommunicationSetting()
        Me.BACnetSetting = New BACnetSetting()
        ' Logs starts as an empty list so that serialization and the AddRange in CloneableClone
        ' always have a list to work with.
        Me.Logs = New List(Of String)
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' XmlSerializer needs a parameterless constructor, and this one defaults the system to
        ' WebBased.
        MyClass.New(SystemTypes.WebBased)
    End Sub
#End Region

#Region " プロパティ "

    ''' <summary>
    ''' 製品名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("")> _
    Public Property ProductName() As String
        Get
            Return _productName
        End Get
        Set(ByVal value As String)
            _productName = value
        End Set
    End Property
    ''' <summary>
    ''' 製品名
    ''' </summary>
    ''' <remarks></remarks>
    Private _productName As String = String.Empty

    ''' <summary>
    ''' 概要
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("")> _
    Public Property Outline() As String
        Get
            Return _outline
        End Get
        Set(ByVal value As String)
            _outline = value
        End Set
    End Property
    ''' <summary>
    ''' 概要
    ''' </summary>
    ''' <remarks></remarks>
    Private _outline As String = String.Empty

    ''' <summary>
    ''' 国
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CountryType() As CountryTypes
        Get
            Return _countryType
        End Get
        Set(ByVal value As CountryTypes)
            _countryType = value
        End Set
    End Property
    ''' <summary>
    ''' CountryType
    ''' </summary>
    ''' <remarks></remarks>
    Private _countryType As CountryTypes = CountryTypes.Japan


    ''' <summary>
    ''' システムの種類
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SystemType() As SystemTypes
        Get
            Return _systemType
        End Get
        Set(ByVal value As SystemTypes)
            _systemType = value
        End Set
    End Property
    Private _systemType As SystemTypes = SystemTypes.WebBased

    ''' <summary>
    ''' コントローラーの種別
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(ServerTypes.None)> _
    Public Property ServerType() As ServerTypes
        Get
            Return _ServerType
        End Get
        Set(ByVal value As ServerTypes)
            _ServerType = value
        End Set
    End Property
    Private _ServerType As ServerTypes = ServerTypes.None

    ''' <summary>
    ''' システムモデル番号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(0)> _
    Public Property SystemModelNo() As Integer
        Get
            Return _SystemModelNo
        End Get
        Set(ByVal value As Integer)
            _SystemModelNo = value
        End Set
    End Property
    Private _SystemModelNo As Integer

    ''' <summary>
    ''' 周波数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Frequency() As Integer
        Get
            Return _frequency
        End Get
        Set(ByVal value As Integer)
            _frequency = value
        End Set
    End Property
    ''' <summary>
    ''' Frequency defaults to 50 and has no DefaultValue attribute, so it is always written when
    ''' serialized.
    ''' </summary>
    Private _frequency As Integer = 50

    ''' <summary>
    ''' お客様所有管理コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("")> _
    Public Property Customer() As String
        Get
            Return _customer
        End Get
        Set(ByVal value As String)
            _customer = value
        End Set
    End Property
    ''' <summary>
    ''' お客様所有管理コード
    ''' </summary>
    ''' <remarks></remarks>
    Private _customer As String = String.Empty

    ''' <summary>
    ''' システム設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SystemSetting() As SystemSetting
        Get
            Return _systemSetting
        End Get
        Set(ByVal value As SystemSetting)
            _systemSetting = value
        End Set
    End Property
    ''' <summary>
    ''' システム設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _systemSetting As SystemSetting

    ''' <summary>
    ''' オプション
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OptionSetting() As OptionEntity
        Get
            Return _optionSetting
        End Get
        Set(ByVal value As OptionEntity)
            _optionSetting = value
        End Set
    End Property
    ''' <summary>
    ''' オプション
    ''' </summary>
    ''' <remarks></remarks>
    Private _optionSetting As OptionEntity

    ''' <summary>
    ''' サーバー設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlArray("ServerSettings"), XmlArrayItem("ServerSetting", GetType(ServerSetting))> _
    Public ReadOnly Property ServerSettings() As ServerSettingCollection
        Get
            ' There is no setter, so XmlSerializer fills the instance the constructor created by
            ' adding items to it.
            Return Me._serverSettings
        End Get
    End Property
    ''' <summary>
    ''' サーバー設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _serverSettings As ServerSettingCollection

    ''' <summary>
    ''' コントローラーのサーバー設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WebServerSetting() As ServerSetting
        Get
            ' Index 0 of the server list is the controller entry; the list must hold at least one
            ' entry. ControllerSetting and CompliantSetting return this same object.
            Return Me.ServerSettings(0)
        End Get
    End Property

    ''' <summary>
    ''' コントローラーのサーバー設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ControllerSetting() As ServerSetting
        Get
            Return Me.ServerSettings(0)
        End Get
    End Property

    ''' <summary>
    ''' 法規制対応システムのサーバー設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CompliantSetting() As ServerSetting
        Get
            Return Me.ServerSettings(0)
        End Get
    End Property

    ''' <summary>
    ''' 統合サーバー
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BACnetServerSetting() As ServerSetting
        Get
            ' Requires GatewayCount of at least 1, because with zero GatawayServerSettings returns
            ' an empty array and index 0 then throws.
            Return Me.GatawayServerSettings(0)
        End Get
    End Property

    ''' <summary>
    ''' インテリジェントユニットのサーバー設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IntelligentServerSettings() As ServerSetting()
        Get
            ' A VB upper bound of 3 gives four elements, so server entries 1 through 4 are copied;
            ' the collection must hold at least five entries or Array.Copy throws.
            Dim result(3) As ServerSetting
            Array.Copy(Me._serverSettings.ToArray, 1, result, 0, result.Length)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' コントローラー本体の設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ControllerBuildInSetting() As ControllerBuildInSetting
        Get
            Return Me._controllerBuildInSetting
        End Get
        Set(ByVal value As ControllerBuildInSetting)
            Me._controllerBuildInSetting = value
        End Set
    End Property
    Private _controllerBuildInSetting As ControllerBuildInSetting

    ''' <summary>
    ''' ユニット接点キット
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlArray("IOKitSettings"), XmlArrayItem("IOKitInterface", GetType(IOKitInterface))> _
    Public ReadOnly Property IOKitSettings() As IOKitCollection
        Get
            Return Me._ioKitSettings
        End Get
    End Property
    ''' <summary>
    ''' ユニット接点キット
    ''' </summary>
    ''' <remarks></remarks>
    Private _ioKitSettings As IOKitCollection

    ''' <summary>
    ''' 統合サーバー
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GatawayServerSettings() As ServerSetting()
        Get
            ' With no gateways an empty array is returned, so callers that loop over the result do
            ' nothing.
            If SystemSetting.GatewayCount = 0 Then
                Return {}
            End If
            ' An upper bound of GatewayCount - 1 gives GatewayCount elements, copied from index 1
            ' on; for example, GatewayCount 2 yields server entries 1 and 2. These are the same
            ' leading entries IntelligentServerSettings returns.
            Dim result(Me.SystemSetting.GatewayCount - 1) As ServerSetting
            Array.Copy(Me._serverSettings.ToArray, 1, result, 0, result.Length)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' 屋外機設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlArray("OutdoorSettings"), XmlArrayItem("OutdoorSetting", GetType(OutdoorSetting))> _
    Public ReadOnly Property OutdoorSettings() As OutdoorSettingCollection
        Get
            Return Me._outdoorSettings
        End Get
    End Property
    ''' <summary>
    ''' 屋外機設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _outdoorSettings As OutdoorSettingCollection

    ''' <summary>
    ''' 室内機設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlIgnore()> _
    Public ReadOnly Property IndoorSettings() As IndoorSettingCollection
        Get
            ' Marked XmlIgnore because the collection is derived from ZoneSetting's children and
            ' is recreated whenever the zone tree is set.
            Return Me._indoorSettings
        End Get
    End Property
    ''' <summary>
    ''' 室内機設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _indoorSettings As IndoorSettingCollection

    ''' <summary>
    ''' エリアの設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZoneSetting() As ZoneComposite
        Get
            Return Me._zoneSetting
        End Get
        Set(ByVal value As ZoneComposite)
            Me._zoneSetting = value
            ' The indoor collection is rebuilt so it tracks the new zone tree's children;
            ' assigning _zoneSetting directly would leave it wrapping the old tree.
            Me._indoorSettings = New IndoorSettingCollection(Me._zoneSetting.Children)
        End Set
    End Property
    ''' <summary>
    ''' エリアの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _zoneSetting As ZoneComposite

    ''' <summary>
    ''' 機能レベル設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LevelSetting() As LevelSetting
        Get
            Return Me._levelSetting
        End Get
        Set(ByVal value As LevelSetting)
            Me._levelSetting = value
        End Set
    End Property
    ''' <summary>
    ''' 機能レベル設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _levelSetting As LevelSetting

    ''' <summary>
    ''' デマンド
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DemandCollection() As DemandCollection
        Get
            Return Me._demandCollection
        End Get
        Set(ByVal value As DemandCollection)
            Me._demandCollection = value
        End Set
    End Property
    ''' <summary>
    ''' デマンド
    ''' </summary>
    ''' <remarks></remarks>
    Private _demandCollection As DemandCollection

    ''' <summary>
    ''' 名付けシートの設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZoneNameSetting() As ZoneNameSetting
        Get
            Return Me._zoneNameSetting
        End Get
        Set(ByVal value As ZoneNameSetting)
            Me._zoneNameSetting = value
        End Set
    End Property
    ''' <summary>
    ''' 名付けシートの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _zoneNameSetting As ZoneNameSetting

    ''' <summary>
    ''' メール設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MailSetting() As MailSettingEntity
        Get
            Return Me._mailSetting
        End Get
        Set(ByVal value As MailSettingEntity)
            Me._mailSetting = value
        End Set
    End Property
    ''' <summary>
    ''' メール設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _mailSetting As MailSettingEntity

    ''' <summary>
    ''' 結線図
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlArrayItem("JointSetting", GetType(JointSetting))> _
    Public ReadOnly Property JointSettings() As JointSettingCollection
        Get
            Return Me._jointSettings
        End Get
    End Property
    ''' <summary>
    ''' 結線図
    ''' </summary>
    ''' <remarks></remarks>
    Private _jointSettings As JointSettingCollection

    ''' <summary>
    ''' FSユニット
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlArrayItem("FSUnitSetting", GetType(FSUnitSetting))> _
    Public ReadOnly Property FSUnitSettings() As FSUnitSettingCollection
        Get
            Return Me._fsUnitSettings
        End Get
    End Property
    Private _fsUnitSettings As FSUnitSettingCollection

    ''' <summary>
    ''' ダミーコレクション
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlIgnore()> _
    Public ReadOnly Property DummyCollection() As DummyCollection
        Get
            ' Marked XmlIgnore, so it is not serialized, but CloneableClone still copies its
            ' contents.
            Return Me._dummyCollection
        End Get
    End Property
    Private _dummyCollection As DummyCollection

    ''' <summary>
    ''' 他社システム
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CentralControllerSetting() As CentralControllerEntity
        Get
            Return Me._centralControllerSetting
        End Get
        Set(ByVal value As CentralControllerEntity)
            Me._centralControllerSetting = value
        End Set
    End Property
    ''' <summary>
    ''' 他社システム
    ''' </summary>
    ''' <remarks></remarks>
    Private _centralControllerSetting As CentralControllerEntity

    ''' <summary>
    ''' セントラル制御設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ControlCommunicationSetting() As ControlCommunicationSetting

    ''' <summary>
    ''' BACnet連携設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BACnetSetting() As BACnetSetting

    ''' <summary>
    ''' ログ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlArrayItem("Log", GetType(String))> _
    Public Property Logs() As List(Of String)

#End Region

#Region " メソッド　"

    ''' <summary>
    ''' 接点チャンネルNo
    ''' </summary>
    ''' <param name="channelNo">チャンネルNo</param>
    ''' <param name="ioFunction">IO機能</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChannelSerialNo(ByVal channelNo As Integer, ByVal ioFunction As IOFunctions) As Integer
        Dim result As Integer = 0

        ' Compliant, Seemas and both Compliant series share one routine, both TouchScreen series
        ' use the TSC routine, and every other type, including WebBased, uses the web-based
        ' routine.
        Select Case Me.SystemType
            Case SystemTypes.Compliant, SystemTypes.Seemas, SystemTypes.Compliant0Series, SystemTypes.Compliant1Series
                result = Me.GetChannelSerialNoCompliant(channelNo, ioFunction)
            Case SystemTypes.TouchScreen0Series, SystemTypes.TouchScreen1Series
                result = Me.GetChannelSerialNoTsc(channelNo, ioFunction)
            Case Else
                result = Me.GetChannelSerialNoWebBased(channelNo, ioFunction)
        End Select

        Return result
    End Function

    ''' <summary>
    ''' WEBベースシステムのチャンネルNo
    ''' </summary>
    ''' <param name="channelNo">チャンネルNo</param>
    ''' <param name="ioFunction">IO機能</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChannelSerialNoWebBased(ByVal channelNo As Integer, ByVal ioFunction As IOFunctions) As Integer

        ' The counter starts at 1 and goes up for each counted channel passed before the match, so
        ' the returned value is a 1-based position and 0 means not found.
        Dim result As Integer = 1
        Dim servers As New List(Of ServerSetting)

        ' Unless the integration server is allowed, only the controller entry is searched;
        ' otherwise the gateway entries (1 to GatewayCount) are searched in order, and the server
        ' index i below follows that order.
        If Me.SystemSetting.IntegrationServer <> Permissions.Allowed Then
            servers.Add(Me.WebServerSetting)
        Else
            servers.AddRange(Me.GatawayServerSettings)
        End If
        Dim maxChannelsPerIOInIF As Integer = 0 '1IFに含まれる接点数
        If ioFunction = IOFunctions.FaultSignal Then
            maxChannelsPerIOInIF = 4
        ElseIf ioFunction <> IOFunctions.None Then
            maxChannelsPerIOInIF = 8 '1IFに含まれるチャンネル数
        End If
        For i As Integer = 0 To servers.Count - 1
            Dim server As ServerSetting = servers(i)
            Dim interfaces As New List(Of RelayInterface)
            ' Only fire alarm, door lock and fault signal collect digital I/O interfaces, and only
            ' power meter collects pulse interfaces; any other function leaves the list empty, so
            ' the method ends at the final Return 0.
            Select Case ioFunction
                Case IOFunctions.FireAlarm, IOFunctions.DoorLock, IOFunctions.FaultSignal
                    For j As Integer = 0 To server.DigitalIOCount - 1
                        interfaces.Add(server.DigitalIOInterface(j))
                    Next
                Case IOFunctions.PowerMeter
                    For j As Integer = 0 To server.PulseCount - 1
                        interfaces.Add(server.PulseInterface(j))
                    Next
            End Select

            For j As Integer = 0 To interfaces.Count - 1
                Dim io As RelayInterface = interfaces(j)
                For ch As Integer = 0 To io.Channels.Length - 1
                    ' Every channel with some function assigned counts toward the position, not
                    ' only channels whose function equals ioFunction.
                    If io.Channels(ch).IOFunction <> IOFunctions.None Then
                        ' The slot number treats each server as 4 interfaces of 8 channels,
                        ' numbered from 1. For example, server 1, interface 2, channel 3 gives
                        ' ((1*4+2)*8)+3+1 = 52; if five counted channels come before it, 6 is
                        ' returned.
                        Dim slotNo As Integer = ((i * 4 + j) * 8) + ch + 1
                        If slotNo = channelNo Then
                            Return result
                        End If
                        result += 1

                    End If
                Next
            Next

        Next

        ' Reached when no counted channel has the requested slot number.
        Return 0
    End Function

    ''' <summary>
    ''' CompliantシリーズSystemのチャンネルNo
    ''' </summary>
    ''' <param name="channelNo">チャンネルNo</param>
    ''' <param name="ioFunction">IO機能</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChannelSerialNoCompliant(ByVal channelNo As Integer, ByVal ioFunction As IOFunctions) As Integer
        Dim result As Integer = 1
        Dim interfaces As New List(Of RelayInterface)
        ' For the four contact functions, the built-in controller interfaces are searched first
        ' and then the digital I/O of expansion servers, so built-in channels always take the
        ' lower positions.
        If ioFunction = IOFunctions.DoorLock OrElse _
            ioFunction = IOFunctions.FireAlarm OrElse _
            ioFunction = IOFunctions.FaultSignal OrElse _
            ioFunction = IOFunctions.Demand Then

            '接点報告感知 Or 空調切
            '本体
            For i As Integer = 0 To Me.ControllerBuildInSetting.IOInterface.Length - 1
                Dim io As RelayInterface = Me.ControllerBuildInSetting.IOInterface(i)
                For ch As Integer = 0 To io.Channels.Length - 1
                    ' Only channels whose function equals ioFunction are counted here, unlike the
                    ' web-based routine.
                    If io.Channels(ch).IOFunction = ioFunction Then
                        ' With server 0 and interface 0 the ControllerIO identifier reduces to ch
                        ' + 1; for example, channel 2 gives 3.
                        If channelNo = Me.GetInterfaceUniqueNo(0, 0, ch, IFFunctions.ControllerIO) Then
                            Return result
                        End If
                        result += 1
                    End If
                Next
            Next

            '増設
            interfaces.Clear()

            For Each ioServer As ServerSetting In Me.ServerSettings
                ' Only servers numbered 0 to 4 that have at least one digital I/O interface are
                ' searched, in the order the collection holds them.
                If ioServer.No >= 0 AndAlso ioServer.No < 5 AndAlso ioServer.DigitalIOCount > 0 Then
                    interfaces.Clear()
                    For j As Integer = 0 To ioServer.DigitalIOCount - 1
                        interfaces.Add(ioServer.DigitalIOInterface(j))
                    Next

                    For j As Integer = 0 To interfaces.Count - 1
                        Dim io As RelayInterface = interfaces(j)
                        For ch As Integer = 0 To io.Channels.Length - 1
                            If io.Channels(ch).IOFunction = ioFunction Then
                                ' DigitalIO identifier example: server 1, interface 1, channel 0
                                ' gives 48 + 12 + 0 + 7 = 67.
                                If channelNo = Me.GetInterfaceUniqueNo(ioServer.No, j, ch, IFFunctions.DigitalIO) Then
                                    Return result
                                End If
                                result += 1
                            End If
                        Next
                    Next
                End If
            Next
        ElseIf ioFunction = IOFunctions.PowerMeter Then
            '電力量パルス
            interfaces.Clear()
            ' For power meter, every server with pulse interfaces is searched, with no limit on
            ' its number.
            For Each meterServer As ServerSetting In Me.ServerSettings
                If meterServer.PulseCount > 0 Then
                    interfaces.Clear()
                    For j As Integer = 0 To meterServer.PulseCount - 1
                        interfaces.Add(meterServer.PulseInterface(j))
                    Next

                    For j As Integer = 0 To interfaces.Count - 1
                        Dim io As RelayInterface = interfaces(j)
                        For ch As Integer = 0 To io.Channels.Length - 1
                            If io.Channels(ch).IOFunction = ioFunction Then
                                ' Pulse identifier example: server 0, interface 1, channel 5 gives
                                ' 0 + 8 + 5 + 1 = 14.
                                If channelNo = Me.GetInterfaceUniqueNo(meterServer.No, j, ch, IFFunctions.Pulse) Then
                                    Return result
                                End If
                                result += 1
                            End If
                        Next
                    Next
                End If
            Next
        End If

        ' Returned when nothing matches or when ioFunction is not one of the handled functions.
        Return 0
    End Function

    ''' <summary>
    ''' TSCシリーズSystemのチャンネルNo
    ''' </summary>
    ''' <param name="channelNo">チャンネルNo</param>
    ''' <param name="ioFunction">IO機能</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChannelSerialNoTsc(ByVal channelNo As Integer, ByVal ioFunction As IOFunctions) As Integer
        Dim result As Integer = 1
        Dim interfaces As New List(Of RelayInterface)
        If ioFunction = IOFunctions.DoorLock OrElse _
            ioFunction = IOFunctions.FireAlarm OrElse _
            ioFunction = IOFunctions.FaultSignal OrElse _
            ioFunction = IOFunctions.Demand Then

            For Each controller As ServerSetting In Me.ServerSettings
                ' The built-in interfaces are scanned once for each server entry numbered 0; if no
                ' entry has number 0, they are skipped and counting starts with the expansion
                ' servers.
                If controller.No <> 0 Then Continue For
                '接点報告感知 Or 空調切
                '本体
                For i As Integer = 0 To Me.ControllerBuildInSetting.IOInterface.Length - 1
                    Dim io As RelayInterface = Me.ControllerBuildInSetting.IOInterface(i)
                    For ch As Integer = 0 To io.Channels.Length - 1
                        If io.Channels(ch).IOFunction = ioFunction Then

                            ' The identifier here comes from the interface's InterfaceNo rather
                            ' than the channel index; for example, InterfaceNo 3 gives 0*247 + 2 +
                            ' 1 = 3 for every matching channel of that interface.
                            If channelNo = Me.GetInterfaceUniqueNo(0, 0, io.InterfaceNo - 1, IFFunctions.ControllerIO) Then
                                Return result
                            End If
                            result += 1
                        End If

                    Next
                Next

            Next

            '増設
            interfaces.Clear()

            For Each ioServer As ServerSetting In Me.ServerSettings
                ' Expansion digital I/O is searched as in the Compliant routine: servers numbered
                ' 0 to 4 that have digital interfaces, in collection order.
                If ioServer.No >= 0 AndAlso ioServer.No < 5 AndAlso ioServer.DigitalIOCount > 0 Then
                    interfaces.Clear()
                    For j As Integer = 0 To ioServer.DigitalIOCount - 1
                        interfaces.Add(ioServer.DigitalIOInterface(j))
                    Next

                    For j As Integer = 0 To interfaces.Count - 1
                        Dim io As RelayInterface = interfaces(j)
                        For ch As Integer = 0 To io.Channels.Length - 1
                            If io.Channels(ch).IOFunction = ioFunction Then
                                If channelNo = Me.GetInterfaceUniqueNo(ioServer.No, j, ch, IFFunctions.DigitalIO) Then
                                    Return result
                                End If
                                result += 1
                            End If
                        Next
                    Next
                End If
            Next
            'ユニット接点キット
            If Me.SystemSetting.IOKitCount > 0 Then
                Dim i As Integer = 0
                For Each io As IOKitInterface In Me.IOKitSettings
                    For ch As Integer = 0 To io.Channels.Length - 1
                        If io.Channels(ch).IOFunction = ioFunction Then
                            ' The IOKit formula ignores the interface argument; for example, kit
                            ' 1, channel 3 gives 24 + 3 + 247 = 274.
                            If channelNo = Me.GetInterfaceUniqueNo(i, 1, ch, IFFunctions.IOKit) Then
                                Return result
                            End If
                            result += 1
                        End If
                    Next
                    i += 1
                Next
            End If

        ElseIf ioFunction = IOFunctions.PowerMeter Then
            '電力量パルス
            interfaces.Clear()
            For Each meterServer As ServerSetting In Me.ServerSettings
                If meterServer.PulseCount > 0 Then
                    interfaces.Clear()
                    For j As Integer = 0 To meterServer.PulseCount - 1
                        ' For Japan on the TouchScreen series, the pulse interfaces come from the
                        ' built-in controller instead of the server, but they are still indexed by
                        ' j up to that server's PulseCount and numbered with the server's No.
                        If Me.CountryType = CountryTypes.Japan AndAlso (Me.SystemType = SystemTypes.TouchScreen0Series OrElse Me.SystemType = SystemTypes.TouchScreen1Series) Then
                            interfaces.Add(Me.ControllerBuildInSetting.PulseInterface(j))
                        Else
                            interfaces.Add(meterServer.PulseInterface(j))
                        End If
                    Next

                    For j As Integer = 0 To interfaces.Count - 1
                        Dim io As RelayInterface = interfaces(j)
                        For ch As Integer = 0 To io.Channels.Length - 1
                            If io.Channels(ch).IOFunction = ioFunction Then
                                If channelNo = Me.GetInterfaceUniqueNo(meterServer.No, j, ch, IFFunctions.Pulse) Then
                                    Return result
                                End If
                                result += 1
                            End If
                        Next
                    Next
                End If
            Next
        End If

        ' Returns 0 when no channel matches or the function is not handled.
        Return 0
    End Function

    ''' <summary>
    ''' インターフェースユニークNO
    ''' </summary>
    ''' <param name="ServerNo">コントローラーNO</param>
    ''' <param name="interfaceNo">インターフェース番号</param>
    ''' <param name="channelNo">チャンネルNO</param>
    ''' <param name="ifFunction">インターフェース権限</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInterfaceUniqueNo(ByVal ServerNo As Integer, ByVal interfaceNo As Integer, _
                                            ByVal channelNo As Integer, ByVal ifFunction As IFFunctions) As Integer
        Dim result As Integer = -1
        ' Each interface kind has its own numbering: Pulse uses 64 per server and 8 per interface,
        ' ControllerIO 247 per server, DigitalIO 48 per server and 12 per interface from 7, and
        ' IOKit 24 per kit from 247. Any other function returns -1.
        Select Case ifFunction
            Case IFFunctions.Pulse
                result = (ServerNo * 64) + (interfaceNo * 8) + channelNo + 1
            Case IFFunctions.ControllerIO
                result = (ServerNo * 247) + channelNo + 1
            Case IFFunctions.DigitalIO
                result = (ServerNo * 48) + (interfaceNo * 12) + channelNo + 7
            Case IFFunctions.IOKit
                result = (ServerNo * 24) + channelNo + 247
        End Select
        Return result
    End Function

    ''' <summary>
    ''' コピー作成
    ''' </summary>
    ''' <returns>コピーしたインスタンス</returns>
    ''' <remarks></remarks>
    Public Function Clone() As Settings
        ' Typed wrapper so callers get a Settings without casting the ICloneable result.
        Return CType(Me.CloneableClone(), Settings)
    End Function

    ''' <summary>
    ''' コピー作成
    ''' </summary>
    ''' <returns>コピーしたインスタンス</returns>
    ''' <remarks></remarks>
    Protected Function CloneableClone() As Object Implements ICloneable.Clone
        ' The new object starts as WebBased with empty parts; each part is then overwritten or
        ' filled below.
        Dim clone As New Settings()
        With clone
            .ProductName = Me._productName
            .SystemType = Me._systemType
            .ServerType = Me.ServerType
            .SystemModelNo = Me.SystemModelNo
            .Outline = Me._outline
            .CountryType = Me._countryType
            .Frequency = Me._frequency
            .Customer = Me._customer
            ' Each sub-setting is replaced by its own Clone, so how deep the copy goes depends on
            ' those Clone methods.
            .SystemSetting = Me._systemSetting.Clone()
            .OptionSetting = Me._optionSetting.Clone()
            .ControllerBuildInSetting = Me._controllerBuildInSetting.Clone()
            ' Read-only collections cannot be assigned, so the cloned items are added into the
            ' empty collections the new object's constructor created.
            .ServerSettings.AddRange(Me._serverSettings.Clone())
            .OutdoorSettings.AddRange(Me._outdoorSettings.Clone())
            .IOKitSettings.AddRange(Me._ioKitSettings.Clone())
            ' Assigning through the ZoneSetting property also rebuilds the clone's IndoorSettings
            ' from the cloned tree, which is why indoor settings are not copied separately.
            .ZoneSetting = CType(Me._zoneSetting.Clone(), ZoneComposite)
            .LevelSetting = Me._levelSetting.Clone()
            .DemandCollection = Me._demandCollection.Clone()
            ' ZoneNameSetting is not assigned as a whole; each of its four name lists is filled
            ' item by item with clones, and any other members keep the defaults from the new
            ' object's constructor.
            .ZoneNameSetting.FloorNames.AddRange(Me._zoneNameSetting.FloorNames.Select(Function(x) x.Clone()))
            .ZoneNameSetting.TenantNames.AddRange(Me._zoneNameSetting.TenantNames.Select(Function(x) x.Clone()))
            .ZoneNameSetting.AreaNames.AddRange(Me._zoneNameSetting.AreaNames.Select(Function(x) x.Clone()))
            .ZoneNameSetting.MonthlyReportTenants.AddRange(Me._zoneNameSetting.MonthlyReportTenants.Select(Function(x) x.Clone()))
            .MailSetting = Me._mailSetting.Clone()
            .JointSettings.AddRange(Me._jointSettings.Clone())
            .FSUnitSettings.AddRange(Me._fsUnitSettings.Clone())
            .DummyCollection.AddRange(Me._dummyCollection.Clone())
            .CentralControllerSetting = Me._centralControllerSetting.Clone()
            .ControlCommunicationSetting = Me.ControlCommunicationSetting.Clone()
            .BACnetSetting = Me.BACnetSetting.Clone()
            ' The log strings are added into the clone's own list, so adding to either list later
            ' does not affect the other.
            .Logs.AddRange(Me.Logs.ToArray)
        End With
        Return clone
    End Function

#End Region

End Class
End Namespace
