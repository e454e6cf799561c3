' Holds indoor unit load conditions: cooling dry and wet values, a heating wet value, room
' humidity, fan speed with its per-speed factors, a capacity flag and a remote controller setting,
' most of them optional. Clone copies the nullable values directly and clones the fan speed
' factors. Equals, GetHashCode and the operators all range over the same eight members, so a new
' member has to be added to each of them.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports System.ComponentModel

Namespace Entity

    ''' <summary>
    ''' 室内機の負荷条件を格納するエンティティクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class IndoorConditionEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IEquatable(Of IndoorConditionEntity)

        Private _coolingDry As Double?
        ''' <summary>
        ''' Nothing means no value is set. Nullable.Equals treats it as different from any number.
        ''' </summary>
        <DefaultValue(GetType(Double?), "Nothing")>
        Public Property CoolingDry() As Double?
            Get
                Return Me._coolingDry
            End Get
            Set(ByVal value As Double?)
                Me._coolingDry = value
            End Set
        End Property

        Private _coolingWet As Double?
        <DefaultValue(GetType(Double?), "Nothing")>
        Public Property CoolingWet() As Double?
            Get
                Return Me._coolingWet
            End Get
            Set(ByVal value As Double?)
                Me._coolingWet = value
            End Set
        End Property

        Private _heatingWet As Double?
        <DefaultValue(GetType(Double?), "Nothing")>
        Public Property HeatingWet() As Double?
            Get
                Return Me._heatingWet
            End Get
            Set(ByVal value As Double?)
                Me._heatingWet = value
            End Set
        End Property

        Private _roomHumidity As Double?
        <DefaultValue(GetType(Double?), "Nothing")>
        Public Property RoomHumidity() As Double?
            Get
                Return Me._roomHumidity
            End Get
            Set(ByVal value As Double?)
                Me._roomHumidity = value
            End Set
        End Property

        Private _fanSpeed As Int32?
        <DefaultValue(GetType(Int32?), "Nothing")>
        Public Property FanSpeed() As Int32?
            Get
                Return Me._fanSpeed
            End Get
            Set(ByVal value As Int32?)
                Me._fanSpeed = value
            End Set
        End Property

        ''' <summary>
        ''' Clone, Equals and GetHashCode call members on this object, so they need it to be
        ''' non-null.
        ''' </summary>
        Private _FanSpeedFactor As FanSpeedFactor
        Public Property FanSpeedFactor As FanSpeedFactor
            Get
                Return Me._FanSpeedFactor
            End Get
            Set(value As FanSpeedFactor)
                Me._FanSpeedFactor = value
            End Set
        End Property

        Private _capacityAuto As Boolean?
        <DefaultValue(GetType(Boolean?), "Nothing")>
        Public Property CapacityAuto() As Boolean?
            Get
                Return Me._capacityAuto
            End Get
            Set(ByVal value As Boolean?)
                Me._capacityAuto = value
            End Set
        End Property

        ''' <summary>
        ''' リモコンマイコン制御設定
        ''' </summary>
        ''' <remarks>VRFシステムg-Link</remarks>
        Public Property RemoteController() As Int32?

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' Created here so a new instance never starts with a null factor object. Nothing is a
            ' valid value for every other member.
            Me.FanSpeedFactor = New FanSpeedFactor()

        End Sub

        Public Shadows Function Clone() As IndoorConditionEntity
            ' Each Nullable is copied by value. Only FanSpeedFactor is a reference that needs its
            ' own Clone.
            Dim other As New IndoorConditionEntity
            other.CoolingDry = Me.CoolingDry
            other.CoolingWet = Me.CoolingWet
            other.HeatingWet = Me.HeatingWet
            other.RoomHumidity = Me.RoomHumidity
            other.FanSpeed = Me.FanSpeed
            ' Gives the copy its own factor object, so changing the factors on one instance leaves
            ' the other unchanged.
            other.FanSpeedFactor = Me.FanSpeedFactor.Clone()
            other.CapacityAuto = Me.CapacityAuto
            other.RemoteController = Me.RemoteController
            Return other
        End Function

#Region "Equals / GetHashCode"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            '[Arrow-1048] 負荷条件比較処理漏れ
            If TypeOf (obj) IsNot IndoorConditionEntity Then Return False
            ' Nothing and other types fail the type test and give False.
            Return Equals(DirectCast(obj, IndoorConditionEntity))
        End Function

        Public Overloads Function Equals(ByVal other As IndoorConditionEntity) As Boolean Implements System.IEquatable(Of IndoorConditionEntity).Equals
            '[Arrow-1048] 負荷条件比較処理漏れ
            If other Is Nothing Then Return False
            ' And evaluates all eight comparisons. FanSpeedFactor.Equals compares its six factors
            ' by value and returns False when the other side's factor is Nothing. So two instances
            ' with matching factor values are equal even though their factor objects differ.
            Return Me.CoolingDry.Equals(other.CoolingDry) And
                Me.CoolingWet.Equals(other.CoolingWet) And
                Me.HeatingWet.Equals(other.HeatingWet) And
                Me.RoomHumidity.Equals(other.RoomHumidity) And
                Me.FanSpeed.Equals(other.FanSpeed) And
                Me.FanSpeedFactor.Equals(other.FanSpeedFactor) And
                Me.CapacityAuto.Equals(other.CapacityAuto) And
                Me.RemoteController.Equals(other.RemoteController)
        End Function

        ''' <summary>
        ''' XORs the same eight members Equals uses. Each Nullable without a value adds 0, and
        ''' FanSpeedFactor adds its own XOR of six factors, so equal instances hash alike.
        ''' </summary>
        Public Overrides Function GetHashCode() As Int32
            '[Arrow-1048]
            Return Me.CoolingDry.GetHashCode Xor _
                Me.CoolingWet.GetHashCode Xor _
                Me.HeatingWet.GetHashCode Xor _
                Me.RoomHumidity.GetHashCode Xor _
                Me.FanSpeed.GetHashCode Xor _
                Me.FanSpeedFactor.GetHashCode Xor _
                Me.CapacityAuto.GetHashCode Xor _
                Me.RemoteController.GetHashCode
        End Function


        Public Shared Operator =(ByVal x As IndoorConditionEntity, ByVal y As IndoorConditionEntity) As Boolean
            ' Two Nothing operands are equal, and one Nothing against an instance is not.
            ' Otherwise Equals decides.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As IndoorConditionEntity, ByVal y As IndoorConditionEntity) As Boolean
            ' Defined as the negation of = so the pair stays consistent.
            Return Not (x = y)
        End Operator

#End Region

    End Class
End Namespace
