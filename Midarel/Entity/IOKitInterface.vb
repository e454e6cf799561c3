' Extends RelayInterface with an IOKit's network settings: its IP address, subnet mask and default
' gateway, stored as XML attributes, plus the channel count type. The constructors pass the
' channel count and signal logic straight to the base; the parameterless one uses 0 and Positive.
' Clone copies into a new instance the interface number, each channel through its own Clone, the
' three address strings and the channel count type.
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' [Entity] IOKit のインターフェース設定情報
    ''' </summary>
    Public Class IOKitInterface
        Inherits RelayInterface

#Region " コンストラクタ "

        Public Sub New()
            MyBase.New(0, SignalLogics.Positive)
        End Sub

        Public Sub New(maxChannel As Integer, logic As SignalLogics)
            MyBase.New(maxChannel, logic)
        End Sub

#End Region

#Region " プロパティ "

        Private _ipAddress As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] IOKit へ割り当てられた IP アドレス 
        ''' </summary>
        <XmlAttribute()>
        Public Property IPAddress() As String
            Get
                Return _ipAddress
            End Get
            Set(ByVal value As String)
                _ipAddress = value
            End Set
        End Property

        Private _subnetMask As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] IOKit へ割り当てられたサブネットマスク
        ''' </summary>
        <XmlAttribute()>
        Public Property SubnetMask() As String
            Get
                Return _subnetMask
            End Get
            Set(ByVal value As String)
                _subnetMask = value
            End Set
        End Property

        Private _defaultGateway As String = String.Empty
        ''' <summary>
        ''' [ReadWrite] IOKit へ割り当てられたデフォルトゲートウェイ
        ''' </summary>
        <XmlAttribute()>
        Public Property DefaultGateway() As String
            Get
                Return _defaultGateway
            End Get
            Set(ByVal value As String)
                _defaultGateway = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to IOKit1; it has no XmlAttribute, so it serializes as a child element rather
        ''' than an attribute.
        ''' </summary>
        Private _channelCountType As IOKitChannelCountTypes = IOKitChannelCountTypes.IOKit1
        ''' <summary>
        ''' [ReadWrite] チャネルの数に対する IOKit の設定に関する情報を取得、設定します。
        ''' </summary>
        Public Property ChannelCountType() As IOKitChannelCountTypes
            Get
                Return _channelCountType
            End Get
            Set(ByVal value As IOKitChannelCountTypes)
                _channelCountType = value
            End Set
        End Property

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' オブジェクトのコピーを生成します
        ''' </summary>
        ''' <returns>生成したコピー</returns>
        Public Shadows Function Clone() As RelayInterface
            ' Declared to return RelayInterface, so callers see the base type even though the
            ' object built is an IOKitInterface.
            Return DirectCast(CloneableClone(), IOKitInterface)
        End Function

        ''' <summary>
        ''' オブジェクトのコピーを生成します
        ''' </summary>
        ''' <returns>生成したコピー</returns>
        Protected Function CloneableClone() As Object
            ' Built with the parameterless constructor, so the base receives 0 and Positive here
            ' rather than the source's values; the channels are replaced just below.
            Dim cln As New IOKitInterface With {
                .InterfaceNo = Me.InterfaceNo
            }

            ' Sized to the source's channel count; a source with no channels gives an empty array,
            ' and the loop does not run.
            Dim ch(Me.Channels.Length - 1) As Channel
            For i As Integer = 0 To Me.Channels.Length - 1
                ' Each channel is cloned, so the copy and the source do not share Channel objects.
                ch(i) = Me.Channels(i).Clone
            Next
            cln.Channels = ch
            cln.IPAddress = Me._ipAddress
            cln.SubnetMask = Me._subnetMask
            cln.DefaultGateway = Me._defaultGateway
            cln.ChannelCountType = Me._channelCountType

            Return cln
        End Function

#End Region

    End Class

End Namespace
