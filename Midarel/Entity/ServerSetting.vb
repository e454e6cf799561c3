' Models the configuration of a networked controller. A ServerSetting owns arrays of
' RelayInterface groups: TCSNet, digital I/O, pulse and built-in. Each RelayInterface holds
' Channel objects that carry a signal logic and an I/O function. The system type passed to the
' constructor chooses the array sizes and, for some types, the signal logic or a preset IP
' address; the constructor then fills every array slot. Cloning goes down level by level: the
' collection clones each ServerSetting, which clones each RelayInterface, which clones each
' Channel through its Clone method.
Imports Midarel.Entity
Imports PSC.Framework
Imports PSC.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' リレーインターフェイスを表すクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RelayInterface
        Implements IComparable
        Implements ICloneable

        ''' <summary>
        ''' インターフェイスＮoを取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute(), System.ComponentModel.DefaultValue(0)>
        Public Property InterfaceNo() As Integer = 0

        ''' <summary>
        ''' チャンネルリストを取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Channels() As Channel()

        ''' <summary>
        ''' 初期設定データを作成します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' With zero channels, Channels becomes an empty array rather than Nothing, so the
            ' logic argument has no effect here; the TCSNet slots and the copy in CloneableClone
            ' both start from this state.
            Me.New(0, SignalLogics.Positive)
        End Sub

        ''' <summary>
        ''' 初期設定データを作成します
        ''' </summary>
        ''' <param name="maxChannel">チャンネル数</param>
        ''' <param name="logic">論理</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal maxChannel As Integer, ByVal logic As SignalLogics)
            ' VB array bounds are upper bounds, so maxChannel - 1 gives the array length directly;
            ' for example 12 gives indices 0 to 11, and 0 gives -1, an empty array, while negative
            ' counts are rejected first.
            If maxChannel < 0 Then Throw New ArgumentException("最大チャンネル数は0以上を指定して下さい。", "maxChannel")
            Me.Channels = New Channel(maxChannel - 1) {}
            For i As Integer = 0 To Me.Channels.Length - 1
                ' Each slot gets its own Channel instance with the same logic, so changing one
                ' channel's settings does not affect the others.
                Me.Channels(i) = New Channel(logic)
            Next
        End Sub

        ''' <summary>
        ''' 指定された動作機能を持つチャンネルのリストを取得します。
        ''' </summary>
        ''' <param name="functionType"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetChannelList(ByVal functionType As IOFunctions) As Channel()
            ' Channels are scanned in array order, and the result keeps that order; if nothing
            ' matches, an empty array is returned rather than Nothing.
            Dim list As New List(Of Channel)
            For Each channel In Me.Channels
                If (channel.IOFunction = functionType) Then list.Add(channel)
            Next
            Return list.ToArray
        End Function

        ''' <summary>
        ''' このインスタンスの複製を作成します。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Clone() As RelayInterface
            Return DirectCast(Me.CloneableClone(), RelayInterface)

        End Function
        ''' <summary>
        ''' A fresh zero-channel instance is built, and its Channels are then replaced by
        ''' per-element clones, so the copy shares no Channel objects with the source; the backing
        ''' fields are read directly, and Channels must not be Nothing.
        ''' </summary>
        Protected Function CloneableClone() As Object

            Dim copy As New RelayInterface
            With copy
                .InterfaceNo = Me._interfaceNo

                Dim chs(Me._channels.Length - 1) As Channel
                For i As Integer = 0 To Me._channels.Length - 1
                    chs(i) = Me._channels(i).Clone()
                Next
                .Channels = chs
            End With
            Return copy
        End Function
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.CloneableClone()

        End Function
#Region " IComparable "

        ''' <summary>
        ''' Sorts ascending by InterfaceNo; obj must be a non-null RelayInterface, otherwise
        ''' DirectCast or the member access throws.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return Me.InterfaceNo.CompareTo(DirectCast(obj, RelayInterface).InterfaceNo)

        End Function

#End Region

    End Class

    ''' <summary>
    ''' The interface array lengths are set by the constructor's system type, and the Count
    ''' properties are stored separately without being tied to those lengths here. MasterName is
    ''' excluded from XML, so it comes back empty after deserialization. Options is written as an
    ''' Options element containing Option items.
    ''' </summary>
    Public Class ServerSetting
        Implements IComparable
        Implements ICloneable

        ''' <summary>
        ''' 機器Noを取得または設定します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute()> Public Property No As Integer
        ''' <summary>
        ''' 子機名称を取得または設定します
        ''' </summary>
        ''' <value>子機名称として使用する文字列</value>
        ''' <remarks></remarks>
        <XmlIgnore()> Public Property MasterName As String = String.Empty
        ''' <summary>
        ''' 制御器名称を取得または設定します
        ''' </summary>
        ''' <value>制御器名称として使用する文字列</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute()> Public Property Name As String = String.Empty
        ''' <summary>
        ''' ＩＰアドレスを取得または設定します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute()> Public Property IPAddress As String = String.Empty
        ''' <summary>
        ''' サブネットマスクを取得または設定します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute()> Public Property SubnetMask As String = String.Empty
        ''' <summary>
        ''' デフォルトゲートウェイを取得または設定します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute()> Public Property DefaultGateway As String = String.Empty

        ''' <summary>
        '''  TCSNetインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TcsNetInterface() As RelayInterface()
        ''' <summary>
        '''  TCSNetインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TcsNetCount() As Integer = 0
        ''' <summary>
        '''  デジタルＩ/Ｏインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DigitalIOInterface() As RelayInterface()
        ''' <summary>
        '''  デジタルＩ/Ｏインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DigitalIOCount() As Integer = 0
        ''' <summary>
        '''  パルスインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PulseInterface() As RelayInterface()
        ''' <summary>
        '''  パルスインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PulseCount() As Integer = 0

        ''' <summary>
        '''  制御器内蔵のインターフェイスを設定または取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property BuiltInIOInterface() As RelayInterface()

        ''' <summary>
        ''' サーバ毎の設定値を取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArray("Options"), XmlArrayItem("Option", GetType(KeyValueEntity))>
        Public ReadOnly Property Options() As KeyValueCollection = New KeyValueCollection

        Public Sub New()
            Me.New(0)
        End Sub

        Public Sub New(ByVal no As Integer)
            Me.New(no, SystemTypes.WebBased)
        End Sub

        ''' <summary>
        ''' Sizes by type: the touch screen series get 12 TCSNet, 8 digital and 8 pulse interfaces;
        ''' the compliant types and Seemas get 2, 4 and 4 plus a preset IP address; any other type,
        ''' including the WebBased default, gets 8, 4 and 4 with Negative logic. Every type gets
        ''' exactly one built-in slot.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal type As SystemTypes)
            _no = no

            '-[機種コード]------------------------------------------.
            Dim lt As SignalLogics = SignalLogics.Positive
            Select Case type
                Case SystemTypes.TouchScreen0Series, SystemTypes.TouchScreen1Series
                    Me.TcsNetInterface = New RelayInterface(11) {}
                    Me.DigitalIOInterface = New RelayInterface(7) {}
                    Me.PulseInterface = New RelayInterface(7) {}
                    Me.BuiltInIOInterface = New RelayInterface(0) {}
                Case SystemTypes.Compliant, SystemTypes.Compliant0Series, SystemTypes.Compliant1Series, SystemTypes.Seemas
                    Me.TcsNetInterface = New RelayInterface(1) {}
                    Me.DigitalIOInterface = New RelayInterface(3) {}
                    Me.PulseInterface = New RelayInterface(3) {}
                    Me.BuiltInIOInterface = New RelayInterface(0) {}
                    _ipAddress = "192.168.2.30"
                Case Else
                    Me.TcsNetInterface = New RelayInterface(7) {}
                    Me.DigitalIOInterface = New RelayInterface(3) {}
                    Me.PulseInterface = New RelayInterface(3) {}
                    Me.BuiltInIOInterface = New RelayInterface(0) {}
                    lt = SignalLogics.Negative
            End Select
            '--------------------------------------------------------.
            'データの初期化
            For i As Integer = 0 To Me.TcsNetInterface.Length - 1
                ' TCSNet interfaces are created with no channels.
                Me.TcsNetInterface(i) = New RelayInterface
            Next
            For i As Integer = 0 To Me.DigitalIOInterface.Length - 1
                ' Each digital I/O interface gets 12 channels and each pulse interface gets 8, all
                ' using the logic chosen above; for example, a compliant type ends up with 4 × 12
                ' = 48 digital channels.
                Me.DigitalIOInterface(i) = New RelayInterface(12, lt)
            Next
            For i As Integer = 0 To Me.PulseInterface.Length - 1
                Me.PulseInterface(i) = New RelayInterface(8, lt)
            Next
            ' This must run after the built-in array has been sized to one element, because the
            ' clear writes to index 0.
            Me.BuiltInIOInterfaceClear()


        End Sub
        ''' <summary>
        ''' 内蔵I/Oデータのクリアを行います
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub BuiltInIOInterfaceClear()
            ' Replaces any existing built-in configuration with a single positive-logic channel;
            ' BuiltInIOInterface must already have at least one element.
            Me.BuiltInIOInterface(0) = New RelayInterface(1, SignalLogics.Positive)

            Me.BuiltInIOInterface(0).Channels(0).IOFunction = IOFunctions.FireAlarm
        End Sub

        Public Overloads Function Clone() As ServerSetting
            Return DirectCast(Me.CloneableClone(), ServerSetting)
        End Function
        ''' <summary>
        ''' The copy is built with the default type, so its WebBased-sized arrays are replaced by
        ''' clones that match the source's lengths, and the Count values are copied as they stand.
        ''' </summary>
        Public Function CloneableClone() As Object
            Dim copy As New ServerSetting
            With copy
                .No = Me._no
                .MasterName = Me._masterName
                .Name = Me._name
                .IPAddress = Me._ipAddress
                .SubnetMask = Me._subnetMask
                .DefaultGateway = Me._defaultGateway

                Dim tcs(Me._tcsNetInterface.Length - 1) As RelayInterface
                For i As Integer = 0 To Me._tcsNetInterface.Length - 1
                    tcs(i) = Me._tcsNetInterface(i).Clone()
                Next
                .TcsNetInterface = tcs
                .TcsNetCount = Me._tcsNetCount

                Dim dgt(Me._digitalIOInterface.Length - 1) As RelayInterface
                For i As Integer = 0 To Me._digitalIOInterface.Length - 1
                    dgt(i) = Me._digitalIOInterface(i).Clone()
                Next
                .DigitalIOInterface = dgt
                .DigitalIOCount = Me._digitalIOCount

                Dim pls(Me._pulseInterface.Length - 1) As RelayInterface
                For i As Integer = 0 To Me._pulseInterface.Length - 1
                    pls(i) = Me._pulseInterface(i).Clone()
                Next
                .PulseInterface = pls
                .PulseCount = Me._pulseCount

                ' Only element 0 is cloned, and it overwrites the FireAlarm default that the
                ' copy's constructor put there.
                .BuiltInIOInterface(0) = Me._builtInIOInterface(0).Clone()

                ' The copy's read-only Options collection starts empty, and cloned items are
                ' appended in source order.
                For j As Integer = 0 To Me._options.Count - 1
                    .Options.Add(Me._options(j).Clone())
                Next

            End With
            Return copy
        End Function
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.CloneableClone()
        End Function
#Region " IComparable "
        ''' <summary>
        ''' 子機名称を比較します
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Orders settings by MasterName using String.CompareTo, which is culture-sensitive;
            ' obj must be a ServerSetting, and MasterName must not be Nothing.
            Return MasterName.CompareTo(DirectCast(obj, ServerSetting).MasterName)
        End Function
#End Region

    End Class

    ''' <summary>
    ''' A collection of ServerSetting whose clone holds independent per-item copies.
    ''' </summary>
    Public Class ServerSettingCollection
        Inherits GenericCollection(Of ServerSetting)
        Implements ICloneable

        Public Overloads Function Clone() As ServerSettingCollection
            Return DirectCast(Me.CloneableClone(), ServerSettingCollection)
        End Function
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone

            ' A new collection is filled with clones of each element in enumeration order, so
            ' editing a setting in the copy leaves the source unchanged.
            Dim copy As New ServerSettingCollection
            For Each Item As ServerSetting In Me
                copy.Add(Item.Clone)
            Next

            Return copy
        End Function

    End Class

End Namespace
