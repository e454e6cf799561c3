' Holds six optional fan speed factors: a rated and a sensible value for each of high, medium and
' low. It gives value equality over all six and a member-by-member copy. Unlike the other entities
' it derives only from Object.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On

Namespace Entity
    Public Class FanSpeedFactor
        Implements IEquatable(Of FanSpeedFactor)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Nothing means no value is set. Equals treats Nothing as different from any number,
        ''' including 0.
        ''' </summary>
        Private _HighRated As Double?
        Public Property HighRated As Double?
            Get
                Return Me._HighRated
            End Get
            Set(value As Double?)
                Me._HighRated = value
            End Set
        End Property

        Private _HighSensible As Double?
        Public Property HighSensible As Double?
            Get
                Return Me._HighSensible
            End Get
            Set(value As Double?)
                Me._HighSensible = value
            End Set
        End Property

        Private _MediumRated As Double?
        Public Property MediumRated As Double?
            Get
                Return Me._MediumRated
            End Get
            Set(value As Double?)
                Me._MediumRated = value
            End Set
        End Property

        Private _MediumSensible As Double?
        Public Property MediumSensible As Double?
            Get
                Return Me._MediumSensible
            End Get
            Set(value As Double?)
                Me._MediumSensible = value
            End Set
        End Property
        Private _LowRated As Double?
        Public Property LowRated As Double?
            Get
                Return Me._LowRated
            End Get
            Set(value As Double?)
                Me._LowRated = value
            End Set
        End Property

        Private _LowSensible As Double?
        Public Property LowSensible As Double?
            Get
                Return Me._LowSensible
            End Get
            Set(value As Double?)
                Me._LowSensible = value
            End Set
        End Property

        Public Overloads Function Clone() As FanSpeedFactor
            Dim other As New FanSpeedFactor()
            ' Nullable Double is a value type, so each assignment copies the value and the clone
            ' shares nothing with the source.
            other.HighRated = Me.HighRated
            other.HighSensible = Me.HighSensible
            other.MediumRated = Me.MediumRated
            other.MediumSensible = Me.MediumSensible
            other.LowRated = Me.LowRated
            other.LowSensible = Me.LowSensible
            Return other
        End Function

#Region "Equals / GetHashCode"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for other types and for Nothing, and the typed overload
            ' answers that with False.
            Return Equals(TryCast(obj, FanSpeedFactor))
        End Function

        Public Overloads Function Equals(ByVal other As FanSpeedFactor) As Boolean Implements System.IEquatable(Of FanSpeedFactor).Equals
            If other Is Nothing Then Return False
            ' Nullable.Equals is true when both lack a value or both hold equal values, so
            ' HighRated Nothing against 0.0 returns False here. The checks stop at the first
            ' differing member.
            If Not Me.HighRated.Equals(other.HighRated) Then Return False
            If Not Me.HighSensible.Equals(other.HighSensible) Then Return False
            If Not Me.MediumRated.Equals(other.MediumRated) Then Return False
            If Not Me.MediumSensible.Equals(other.MediumSensible) Then Return False
            If Not Me.LowRated.Equals(other.LowRated) Then Return False
            If Not Me.LowSensible.Equals(other.LowSensible) Then Return False
            Return True
        End Function


        Public Overrides Function GetHashCode() As Int32
            ' A Nullable without a value hashes to 0, so an all-Nothing instance hashes to 0.
            ' Equal values in two members cancel under XOR; for example, HighRated and
            ' HighSensible both 1.5 together contribute 0.
            Return Me.HighRated.GetHashCode Xor _
                Me.HighSensible.GetHashCode Xor _
                Me.MediumRated.GetHashCode Xor _
                Me.MediumSensible.GetHashCode Xor _
                Me.LowRated.GetHashCode Xor _
                Me.LowSensible.GetHashCode
        End Function


        Public Shared Operator =(ByVal x As FanSpeedFactor, ByVal y As FanSpeedFactor) As Boolean
            ' Two Nothing operands are equal, and one Nothing against an instance is not.
            ' Otherwise the comparison defers to Equals.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As FanSpeedFactor, ByVal y As FanSpeedFactor) As Boolean
            ' Defined as the negation of = so the two operators never disagree.
            Return Not (x = y)
        End Operator

#End Region
    End Class
End Namespace
