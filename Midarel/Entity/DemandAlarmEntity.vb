' Identifies a demand alarm setting by server, interface and channel numbers, and carries the
' DemandAlarm value for it. The three numbers form the key: CompareTo orders by ServerNo, then
' InterfaceNo, then ChannelNo, and Equals and GetHashCode use the same three. DemandAlarm never
' takes part in them. DemandAlarmCollection depends on this ordering for its binary search, and
' all four values are serialized as XML attributes.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity

    Public Class DemandAlarmEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of DemandAlarmEntity)
        Implements IEquatable(Of DemandAlarmEntity)

#Region " プロパティ "
        Private _serverNo As Integer = 0
        ''' <summary>
        ''' [ReadWrite] Server No を取得、設定します
        ''' </summary>
        <XmlAttribute()>
        Public Property ServerNo As Integer
            Get
                Return _serverNo
            End Get
            Set(value As Integer)
                _serverNo = value
            End Set
        End Property

        Private _interfaceNo As Integer = 0
        ''' <summary>
        ''' [ReadWrite] Interface No を取得、設定します
        ''' </summary>
        <XmlAttribute()>
        Public Property InterfaceNo As Integer
            Get
                Return _interfaceNo
            End Get
            Set(value As Integer)
                _interfaceNo = value
            End Set
        End Property

        Private _channelNo As Integer = 0
        ''' <summary>
        ''' [ReadWrite] Channel No を取得、設定します
        ''' </summary>
        <XmlAttribute()>
        Public Property ChannelNo As Integer
            Get
                Return _channelNo
            End Get
            Set(value As Integer)
                _channelNo = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at -1 to match the DefaultValue attribute; XmlSerializer leaves the attribute out
        ''' when the value is -1, and reading it back restores -1 from this initializer.
        ''' </summary>
        Private _demandAlarm As Integer = -1
        ''' <summary>
        ''' [ReadWrite] 契約電流 を取得、設定します
        ''' </summary>
        <DefaultValue(-1), XmlAttribute>
        Public Property DemandAlarm As Integer
            Get
                Return _demandAlarm
            End Get
            Set(value As Integer)
                _demandAlarm = value
            End Set
        End Property

#End Region

#Region " コンストラクタ "

        Public Sub New()

        End Sub

#End Region

#Region " ICloneable "

        Public Shadows Function Clone() As DemandAlarmEntity
            Return CType(CloneableClone(), DemandAlarmEntity)
        End Function
        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            ' Every field is an Integer, so the copy shares no state with the original.
            Dim cln As New DemandAlarmEntity
            With cln
                .ServerNo = Me._serverNo
                .InterfaceNo = Me._interfaceNo
                .ChannelNo = Me._channelNo
                .DemandAlarm = Me._demandAlarm
            End With
            Return cln
        End Function

#End Region

#Region " IComparable "

        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            ' TypeOf is False for Nothing as well, so a null argument raises ArgumentException
            ' here, not ArgumentNullException.
            If Not TypeOf obj Is DemandAlarmEntity Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(CType(obj, DemandAlarmEntity))
        End Function

        Public Function CompareTo(other As DemandAlarmEntity) As Integer Implements System.IComparable(Of DemandAlarmEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Each level decides only when the level above is tied; for example, (1, 2, 9) against
            ' (1, 3, 0) returns a negative value at InterfaceNo, and ChannelNo is never read.
            Dim result = Me.ServerNo.CompareTo(other.ServerNo)
            If result <> 0 Then
                Return result
            End If

            result = Me.InterfaceNo.CompareTo(other.InterfaceNo)
            If result <> 0 Then
                Return result
            End If

            Return Me.ChannelNo.CompareTo(other.ChannelNo)
        End Function

#End Region

#Region " IEquatable "

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Nothing and other types both give False instead of an exception.
            If Not TypeOf obj Is DemandAlarmEntity Then
                Return False
            End If
            Return Me.Equals(CType(obj, DemandAlarmEntity))
        End Function

        Public Overloads Function Equals(other As DemandAlarmEntity) As Boolean Implements System.IEquatable(Of DemandAlarmEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            If Not (Me.ServerNo.Equals(other.ServerNo) AndAlso
                    Me.InterfaceNo.Equals(other.InterfaceNo) AndAlso
                    Me.ChannelNo.Equals(other.ChannelNo)) Then
                Return False
            End If
            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Integer.GetHashCode returns the value itself, so (1, 2, 3) hashes to 1 Xor 2 Xor 3 =
            ' 0, the same as (0, 0, 0); entities with equal keys still hash alike.
            Return Me.ServerNo.GetHashCode Xor
                    Me.InterfaceNo.GetHashCode Xor
                    Me.ChannelNo.GetHashCode
        End Function

#End Region

    End Class

End Namespace
