' Bundles indoor and outdoor load conditions with building diversity, load sharing and
' over-capacity switches, and supports value equality and a copy that clones both nested condition
' objects. Clone, Equals and GetHashCode each cover the same six members. A member added here must
' be added to all three, or copies will stop equalling their source and hashes will drift from
' equality.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports System.ComponentModel

Namespace Entity

    ''' <summary>
    ''' 負荷条件を格納するエンティティクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ConditionEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IEquatable(Of ConditionEntity)

        ''' <summary>
        ''' Starts as a fresh instance because Clone, Equals and GetHashCode call members on it.
        ''' They need it to be non-null.
        ''' </summary>
        Private _indoor As New IndoorConditionEntity()
        Public Property Indoor() As IndoorConditionEntity
            Get
                Return Me._indoor
            End Get
            Set(ByVal value As IndoorConditionEntity)
                Me._indoor = value
            End Set
        End Property

        Private _outdoor As New OutdoorConditionEntity()
        Public Property Outdoor() As OutdoorConditionEntity
            Get
                Return Me._outdoor
            End Get
            Set(ByVal value As OutdoorConditionEntity)
                Me._outdoor = value
            End Set
        End Property

        Private _useBuildingDiversity As Boolean
        Public Property UseBuildingDiversity() As Boolean
            Get
                Return Me._useBuildingDiversity
            End Get
            Set(ByVal value As Boolean)
                Me._useBuildingDiversity = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 1. DefaultValue lets designers and serializers that honor the attribute treat
        ''' 1 as the unchanged value.
        ''' </summary>
        Private _buildingDiversityRate As Double = 1
        <DefaultValue(1)>
        Public Property BuildingDiversityRate() As Double
            Get
                Return Me._buildingDiversityRate
            End Get
            Set(ByVal value As Double)
                Me._buildingDiversityRate = value
            End Set
        End Property

        Private _useLoadSharing As Boolean
        <DefaultValue(False)>
        Public Property UseLoadSharing() As Boolean
            Get
                Return Me._useLoadSharing
            End Get
            Set(ByVal value As Boolean)
                Me._useLoadSharing = value
            End Set
        End Property

        ''' <summary>
        ''' 設定上限容量オーバーした選定を許可するか否か.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' [1818]  室内機・室外機選定にて設定上限容量をオーバーした場合にはエラーMsgを表示し選定計算をスキップする機能を追加
        ''' </history>
        Private _PermitOverCapacitySelection As Boolean
        <DefaultValue(False)>
        Public Property PermitOverCapacitySelection() As Boolean
            Get
                Return Me._PermitOverCapacitySelection
            End Get
            Set(ByVal value As Boolean)
                Me._PermitOverCapacitySelection = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Shadows Function Clone() As ConditionEntity
            ' The new instance's default Indoor and Outdoor are replaced by clones on the next two
            ' lines.
            Dim other As New ConditionEntity()
            ' Nested conditions go through their own Clone instead of sharing the reference.
            ' IndoorConditionEntity.Clone builds a new instance with its own FanSpeedFactor.
            other.Indoor = Me._indoor.Clone()
            other.Outdoor = Me._outdoor.Clone()
            ' The remaining members are value types and are copied directly.
            other.UseBuildingDiversity = Me._useBuildingDiversity
            other.BuildingDiversityRate = Me._buildingDiversityRate
            other.UseLoadSharing = Me._useLoadSharing
            other.PermitOverCapacitySelection = Me.PermitOverCapacitySelection
            Return other
        End Function

#Region "Equals / GetHashCode"
        ''' <summary>
        ''' object型インスタンスとの等価比較を行います。
        ''' そのうち不要になります。
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing fails the type test too, so it returns False.
            If TypeOf (obj) IsNot ConditionEntity Then Return False
            ' Routes to the typed overload so both paths share one comparison.
            Return Equals(DirectCast(obj, ConditionEntity))
        End Function

        ''' <summary>
        ''' 負荷条件同士の等価比較を行います。
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As ConditionEntity) As Boolean Implements System.IEquatable(Of ConditionEntity).Equals
            If other Is Nothing Then Return False
            ' And (not AndAlso) evaluates every comparison. Double.Equals on the rate treats NaN
            ' as equal to NaN, unlike the = operator. Indoor and Outdoor on this side must be
            ' non-null.
            Return Me.Indoor.Equals(other.Indoor) And
                Me.Outdoor.Equals(other.Outdoor) And
                Me.UseBuildingDiversity.Equals(other.UseBuildingDiversity) And
                Me.BuildingDiversityRate.Equals(other.BuildingDiversityRate) And
                Me.UseLoadSharing.Equals(other.UseLoadSharing) And
                Me.PermitOverCapacitySelection.Equals(other.PermitOverCapacitySelection)
        End Function

        Public Overrides Function GetHashCode() As Int32
            ' XORs the hashes of the same members Equals compares, so equal instances hash alike.
            ' The Boolean members contribute 1 or 0.
            Return Me.Indoor.GetHashCode Xor _
             Me.Outdoor.GetHashCode Xor _
             Me.UseBuildingDiversity.GetHashCode Xor _
             Me.BuildingDiversityRate.GetHashCode Xor _
             Me.UseLoadSharing.GetHashCode Xor _
             Me.PermitOverCapacitySelection.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As ConditionEntity, ByVal y As ConditionEntity) As Boolean
            ' Two Nothing operands are equal, and one Nothing is unequal. Otherwise the comparison
            ' defers to Equals.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As ConditionEntity, ByVal y As ConditionEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class
End Namespace
