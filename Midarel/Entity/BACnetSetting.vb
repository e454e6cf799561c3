' Holds the BACnet communication, COV notification, logging and I/O-copy options as one flat
' settings object. Each option is a private field with a pass-through property, and no setter
' validates its value. The constructor gives the enumeration, string and Boolean options explicit
' starting values, and the numeric options it skips start at zero. Clone builds a fresh instance
' and assigns every property in turn. The ICloneable implementation routes through the same copy
' routine, so both entry points give identical results.
Namespace Entity
    ''' <summary>
    ''' Plain value holder: each property reads and writes its backing field directly, so a caller
    ''' gets back exactly what was stored, including out-of-range numbers or Nothing strings.
    ''' </summary>
    Public Class BACnetSetting
        Implements ICloneable

        ''' <summary>
        ''' BACnet ポート(BACnet Port)
        ''' </summary>
        Private _ListeningPort As Integer
        ''' <summary>
        ''' DefaultValue attributes are metadata for designers and serializers only and never assign
        ''' the field, which is why the constructor sets starting values itself.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property ListeningPort() As Integer
            Get
                Return Me._ListeningPort
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted; no range check happens here.
                Me._ListeningPort = value
            End Set
        End Property

        ''' <summary>
        ''' Broadcast Port(Broadcast Port)
        ''' </summary>
        Private _BroadcastPort As Integer
        ''' <summary>
        ''' Independent of ListeningPort; both start at 0 and nothing in this class requires them to
        ''' differ.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property BroadcastPort() As Integer
            Get
                Return Me._BroadcastPort
            End Get
            Set(ByVal value As Integer)
                Me._BroadcastPort = value
            End Set
        End Property

        ''' <summary>
        ''' COV通知送信アドレス(Sending Address of COV Notification)
        ''' </summary>
        Private _CovAddress As CovSendAddressTypes
        ''' <summary>
        ''' Starts as CovSendAddressTypes.None from the constructor. CovUnicastDNET and
        ''' CovUnicastAddress are separate fields and keep their values whichever address type is
        ''' chosen, because this setter does not clear them.
        ''' </summary>
        <ComponentModel.DefaultValue(-1)> _
        Public Property CovAddress() As CovSendAddressTypes
            Get
                Return Me._CovAddress
            End Get
            Set(ByVal value As CovSendAddressTypes)
                Me._CovAddress = value
            End Set
        End Property

        ''' <summary>
        ''' Unicast DNET (Unicast DNET)
        ''' </summary>
        Private _CovUnicastDNET As Integer
        <ComponentModel.DefaultValue(0)> _
        Public Property CovUnicastDNET() As Integer
            Get
                Return Me._CovUnicastDNET
            End Get
            Set(ByVal value As Integer)
                Me._CovUnicastDNET = value
            End Set
        End Property

        ''' <summary>
        ''' Unicast Address (Unicast Address)
        ''' </summary>
        Private _CovUnicastAddress As String
        ''' <summary>
        ''' Starts as String.Empty rather than Nothing, so readers can call string members without a
        ''' null check unless a caller assigns Nothing.
        ''' </summary>
        <ComponentModel.DefaultValue("")> _
        Public Property CovUnicastAddress() As String
            Get
                Return Me._CovUnicastAddress
            End Get
            Set(ByVal value As String)
                Me._CovUnicastAddress = value
            End Set
        End Property

        ''' <summary>
        ''' Default Router (Default Router)
        ''' </summary>
        Private _DefaultRouter As String
        <ComponentModel.DefaultValue("")> _
        Public Property DefaultRouter() As String
            Get
                Return Me._DefaultRouter
            End Get
            Set(ByVal value As String)
                Me._DefaultRouter = value
            End Set
        End Property

        ''' <summary>
        ''' 機器インスタンス番号(Device Instance Number)
        ''' </summary>
        Private _DeviceInstanceNumber As DeviceInstanceNumberTypes
        ''' <summary>
        ''' Starts as DeviceInstanceNumberTypes.None; InstanceNumberSetting is a separate Integer
        ''' that keeps its value whatever this enumeration holds.
        ''' </summary>
        <ComponentModel.DefaultValue(-1)> _
        Public Property DeviceInstanceNumber() As DeviceInstanceNumberTypes
            Get
                Return Me._DeviceInstanceNumber
            End Get
            Set(ByVal value As DeviceInstanceNumberTypes)
                Me._DeviceInstanceNumber = value
            End Set
        End Property

        ''' <summary>
        ''' インスタンス番号設定(Setting Instance Number)
        ''' </summary>
        Private _InstanceNumberSetting As Integer
        ''' <summary>
        ''' Not assigned in the constructor, so it starts at the Integer default of 0, which matches
        ''' its DefaultValue attribute.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property InstanceNumberSetting() As Integer
            Get
                Return Me._InstanceNumberSetting
            End Get
            Set(ByVal value As Integer)
                Me._InstanceNumberSetting = value
            End Set
        End Property

        ''' <summary>
        ''' CovTransmissionMethod(CovTransmissionMethod)
        ''' </summary>
        Private _CovTransmissionMethod As CovTransmissionMethodTypes
        ''' <summary>
        ''' Starts as CovTransmissionMethodTypes.None; ConfirmedCovNotification below is stored
        ''' independently of this choice.
        ''' </summary>
        <ComponentModel.DefaultValue(-1)> _
        Public Property CovTransmissionMethod() As CovTransmissionMethodTypes
            Get
                Return Me._CovTransmissionMethod
            End Get
            Set(ByVal value As CovTransmissionMethodTypes)
                Me._CovTransmissionMethod = value
            End Set
        End Property

        ''' <summary>
        ''' 確答式COV通知を利用する(Confirmed COV Notification is Used)
        ''' </summary>
        Private _ConfirmedCovNotification As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property ConfirmedCovNotification() As Boolean
            Get
                Return Me._ConfirmedCovNotification
            End Get
            Set(ByVal value As Boolean)
                Me._ConfirmedCovNotification = value
            End Set
        End Property

        ''' <summary>
        ''' 購読者プロセスID(Subscriber Process Id)
        ''' </summary>
        Private _SubscriberProcessID As Long
        ''' <summary>
        ''' Stored as Long, so values above Integer.MaxValue fit. Like the other numeric fields the
        ''' constructor leaves alone, it starts at 0.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property SubscriberProcessID() As Long
            Get
                Return Me._SubscriberProcessID
            End Get
            Set(ByVal value As Long)
                Me._SubscriberProcessID = value
            End Set
        End Property

        ''' <summary>
        ''' エラータイプの出力設定(Error Type Output Settings)
        ''' </summary>
        Private _ErrType As String
        <ComponentModel.DefaultValue("")> _
        Public Property ErrType() As String
            Get
                Return Me._ErrType
            End Get
            Set(ByVal value As String)
                Me._ErrType = value
            End Set
        End Property

        ''' <summary>
        ''' ログレベル(Log Level)
        ''' </summary>
        Private _LogLevel As Integer
        <ComponentModel.DefaultValue(0)> _
        Public Property LogLevel() As Integer
            Get
                Return Me._LogLevel
            End Get
            Set(ByVal value As Integer)
                Me._LogLevel = value
            End Set
        End Property

        ''' <summary>
        ''' ログファイル削除月数(Log File Deletion Months)
        ''' </summary>
        Private _DelLogMonth As Integer
        ''' <summary>
        ''' Holds a count of months and starts at 0 because the constructor does not touch it;
        ''' negative values are stored as given.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property DelLogMonth() As Integer
            Get
                Return Me._DelLogMonth
            End Get
            Set(ByVal value As Integer)
                Me._DelLogMonth = value
            End Set
        End Property

        ''' <summary>
        ''' ログを画面に表示する(Print a Log on the Screen)
        ''' </summary>
        Private _DebugPrint As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property DebugPrint() As Boolean
            Get
                Return Me._DebugPrint
            End Get
            Set(ByVal value As Boolean)
                ' Visual Basic is case-insensitive, so Value here is the same setter parameter
                ' written as value elsewhere.
                Me._DebugPrint = Value
            End Set
        End Property

        ''' <summary>
        ''' カレンダー連動設定(Calender Interlocking Setting)
        ''' </summary>
        Private _CalenderRefresh As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property CalenderRefresh() As Boolean
            Get
                Return Me._CalenderRefresh
            End Get
            Set(ByVal value As Boolean)
                Me._CalenderRefresh = value
            End Set
        End Property

        ''' <summary>
        ''' ReadRangeでの結果の時刻をシフトする(Time Shift by Using ReadRange)
        ''' </summary>
        Private _ReadRangeTimeShift As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property ReadRangeTimeShift() As Boolean
            Get
                Return Me._ReadRangeTimeShift
            End Get
            Set(ByVal value As Boolean)
                Me._ReadRangeTimeShift = value
            End Set
        End Property

        ''' <summary>
        ''' 入室処理設定(Setting of Entry Process)
        ''' </summary>
        Private _EnableEntry As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property EnableEntry() As Boolean
            Get
                Return Me._EnableEntry
            End Get
            Set(ByVal value As Boolean)
                Me._EnableEntry = value
            End Set
        End Property

        ''' <summary>
        ''' 退室処理設定(Setting of Leaving Process)
        ''' </summary>
        Private _EnableLeave As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property EnableLeave() As Boolean
            Get
                Return Me._EnableLeave
            End Get
            Set(ByVal value As Boolean)
                Me._EnableLeave = value
            End Set
        End Property

        ''' <summary>
        ''' フィードバック電圧値のコピー(Copying Voltage Value afore Feedback)
        ''' </summary>
        Private _FirstFeedbackValueCopy As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property FirstFeedbackValueCopy() As Boolean
            Get
                Return Me._FirstFeedbackValueCopy
            End Get
            Set(ByVal value As Boolean)
                Me._FirstFeedbackValueCopy = value
            End Set
        End Property

        ''' <summary>
        ''' 全Ｉ／Ｏの現在値コピー(Copying Present Value of All I/O)
        ''' </summary>
        Private _InputPresentValueCopy As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property InputPresentValueCopy() As Boolean
            Get
                Return Me._InputPresentValueCopy
            End Get
            Set(ByVal value As Boolean)
                Me._InputPresentValueCopy = value
            End Set
        End Property

        ''' <summary>
        ''' Reliabilityの追加(Additional Reliability)
        ''' </summary>
        Private _AddReliability As Boolean
        <ComponentModel.DefaultValue(False)> _
        Public Property AddReliability() As Boolean
            Get
                Return Me._AddReliability
            End Get
            Set(ByVal value As Boolean)
                Me._AddReliability = value
            End Set
        End Property

        ''' <summary>
        ''' Not-Updated Limit Time (Data を納期するまでの許容履歴更新間隔), 単位(秒)
        ''' </summary>
        Private _NotUpdateLimit As Integer
        ''' <summary>
        ''' Not set by the constructor, so it starts at 0. NotUpdateLimitIO below is a separate
        ''' limit that CloneableClone copies separately.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property NotUpdateLimit() As Integer
            Get
                Return Me._NotUpdateLimit
            End Get
            Set(ByVal value As Integer)
                Me._NotUpdateLimit = value
            End Set
        End Property

        ''' <summary>
        ''' Not-Updated Limit Time (Ｉ／Ｏを納期するまでの許容履歴更新間隔), 単位(秒)
        ''' </summary>
        Private _NotUpdateLimitIO As Integer
        <ComponentModel.DefaultValue(0)> _
        Public Property NotUpdateLimitIO() As Integer
            Get
                Return Me._NotUpdateLimitIO
            End Get
            Set(ByVal value As Integer)
                Me._NotUpdateLimitIO = value
            End Set
        End Property

        ''' <summary>
        ''' 最大回線数(The Number of Maximum Lines for Communication)
        ''' </summary>
        Private _MaxLine As Integer
        ''' <summary>
        ''' MaxLine and AlarmMaxCount both start at 0, since only the field defaults apply to them.
        ''' </summary>
        <ComponentModel.DefaultValue(0)> _
        Public Property MaxLine() As Integer
            Get
                Return Me._MaxLine
            End Get
            Set(ByVal value As Integer)
                Me._MaxLine = value
            End Set
        End Property

        ''' <summary>
        ''' アラームの最大履歴件数(Maximum Historical Quantity of Alarms)
        ''' </summary>
        Private _AlarmMaxCount As Integer
        <ComponentModel.DefaultValue(0)> _
        Public Property AlarmMaxCount() As Integer
            Get
                Return Me._AlarmMaxCount
            End Get
            Set(ByVal value As Integer)
                Me._AlarmMaxCount = value
            End Set
        End Property

        ''' <summary>
        ''' 入力範囲(Input Range First Line)
        ''' </summary>
        Private _IndoorCountType As IndoorCountTypes
        ''' <summary>
        ''' Starts as IndoorCountTypes.None from the constructor.
        ''' </summary>
        <ComponentModel.DefaultValue(-1)> _
        Public Property IndoorCountType() As IndoorCountTypes
            Get
                Return Me._IndoorCountType
            End Get
            Set(ByVal value As IndoorCountTypes)
                Me._IndoorCountType = value
            End Set
        End Property

        ''' <summary>
        ''' 通信エラーをBACnet オブジェクトとして管理(Manging Communication Error Occurred in BACnet Object)
        ''' </summary>
        Private _CommunicationErrorObject As Boolean
        ''' <summary>
        ''' Reset in the constructor and copied in CloneableClone; any newly added option needs both
        ''' treatments to behave like the existing ones.
        ''' </summary>
        <ComponentModel.DefaultValue(False)> _
        Public Property CommunicationErrorObject() As Boolean
            Get
                Return Me._CommunicationErrorObject
            End Get
            Set(ByVal value As Boolean)
                Me._CommunicationErrorObject = value
            End Set
        End Property

        ''' <summary>
        ''' Public Constructor
        ''' </summary>
        Public Sub New()
            Me.ListeningPort = 0
            Me.BroadcastPort = 0
            Me.CovAddress = CovSendAddressTypes.None
            Me.CovUnicastDNET = 0
            Me.CovUnicastAddress = String.Empty
            Me.DefaultRouter = String.Empty
            Me.DeviceInstanceNumber = DeviceInstanceNumberTypes.None
            Me.CovTransmissionMethod = CovTransmissionMethodTypes.None
            Me.ConfirmedCovNotification = False
            Me.ErrType = String.Empty
            Me.DebugPrint = False
            Me.CalenderRefresh = False
            Me.ReadRangeTimeShift = False
            Me.EnableEntry = False
            Me.EnableLeave = False
            Me.FirstFeedbackValueCopy = False
            Me.InputPresentValueCopy = False
            Me.AddReliability = False
            Me.IndoorCountType = IndoorCountTypes.None
            Me.CommunicationErrorObject = False
        End Sub


        ''' <summary>
        ''' Typed entry point: delegates to CloneableClone and casts back, so callers get a
        ''' BACnetSetting without casting themselves.
        ''' </summary>
        Public Function Clone() As BACnetSetting
            Return DirectCast(CloneableClone(), BACnetSetting)
        End Function

        ''' <summary>
        ''' Copy routine shared by Clone and ICloneable.Clone. It starts from a freshly constructed
        ''' instance, then overwrites all 28 properties. An option added to the class but not copied
        ''' here would keep its constructor value in the copy.
        ''' </summary>
        Protected Function CloneableClone() As Object
            Dim result As BACnetSetting = New BACnetSetting()

            ' Each assignment runs the target's property setter, so values are copied one by one
            ' and the copy has its own fields.
            result.ListeningPort = Me.ListeningPort
            result.BroadcastPort = Me.BroadcastPort
            result.CovAddress = Me.CovAddress
            result.CovUnicastDNET = Me.CovUnicastDNET
            ' Strings are copied by reference, but .NET strings are immutable, so a later
            ' assignment on either object does not affect the other.
            result.CovUnicastAddress = Me.CovUnicastAddress
            result.DefaultRouter = Me.DefaultRouter
            result.DeviceInstanceNumber = Me.DeviceInstanceNumber
            result.InstanceNumberSetting = Me.InstanceNumberSetting
            result.CovTransmissionMethod = Me.CovTransmissionMethod
            result.ConfirmedCovNotification = Me.ConfirmedCovNotification
            result.SubscriberProcessID = Me.SubscriberProcessID
            result.ErrType = Me.ErrType
            result.LogLevel = Me.LogLevel
            result.DelLogMonth = Me.DelLogMonth
            result.DebugPrint = Me.DebugPrint
            result.CalenderRefresh = Me.CalenderRefresh
            result.ReadRangeTimeShift = Me.ReadRangeTimeShift
            result.EnableEntry = Me.EnableEntry
            result.EnableLeave = Me.EnableLeave
            result.FirstFeedbackValueCopy = Me.FirstFeedbackValueCopy
            result.InputPresentValueCopy = Me.InputPresentValueCopy
            result.AddReliability = Me.AddReliability
            result.NotUpdateLimit = Me.NotUpdateLimit
            result.NotUpdateLimitIO = Me.NotUpdateLimitIO
            result.MaxLine = Me.MaxLine
            result.AlarmMaxCount = Me.AlarmMaxCount
            result.IndoorCountType = Me.IndoorCountType
            result.CommunicationErrorObject = Me.CommunicationErrorObject

            Return result
        End Function

        ''' <summary>
        ''' Private explicit implementation of ICloneable.Clone, so the public surface shows only
        ''' the typed Clone. Code holding an ICloneable reference still reaches the same copy
        ''' routine.
        ''' </summary>
        Private Function ICloneableClone() As Object Implements System.ICloneable.Clone
            Return Me.CloneableClone()
        End Function

    End Class
End Namespace
