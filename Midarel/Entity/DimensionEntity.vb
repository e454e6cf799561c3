' Holds a pipe size and a pipe length as Doubles, both zero by default. Sorting looks only at
' Size, while Equals, GetHashCode and the = and <> operators use both Size and Length. So (25, 10)
' and (25, 12) sort as equal but are not equal. The operators accept Nothing on either side and
' otherwise defer to the typed Equals.
Imports PSC.Framework

Namespace Entity

    ''' <summary>
    ''' 配管径と配管長を格納するための オブジェクト
    ''' </summary>
    Public Class DimensionEntity
        Inherits AbstractEntity
        Implements IComparable
        Implements IComparable(Of DimensionEntity)
        Implements IEquatable(Of DimensionEntity)

#Region " コンストラクタ "

        Public Sub New()
            Me.New(0, 0)
        End Sub

        Public Sub New(ByVal size As Double, ByVal length As Double)
            Me._size = size
            Me._length = length
        End Sub

#End Region

#Region " プロパティ "

        Private _size As Double
        ''' <summary>
        ''' [ReadWrite] 配管径
        ''' </summary>
        Public Property Size() As Double
            Get
                Return _size
            End Get
            Set(ByVal value As Double)
                Me._size = value
            End Set
        End Property

        Private _length As Double
        ''' <summary>
        ''' [ReadWrite] 配管長
        ''' </summary>
        Public Property Length() As Double
            Get
                Return _length
            End Get
            Set(ByVal value As Double)
                _length = value
            End Set
        End Property

#End Region

#Region " ICloneable "

        Public Shadows Function Clone() As DimensionEntity
            ' The base ShallowClone result is cast back to this type; both fields here are
            ' value-type Doubles.
            Return DirectCast(MyBase.ShallowClone, DimensionEntity)
        End Function

#End Region

#Region " IComparable "

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Any other type, Nothing included, falls through to the ArgumentException.
            If TypeOf obj Is DimensionEntity Then Return CompareTo(DirectCast(obj, DimensionEntity))
            Throw New ArgumentException("obj")
        End Function

        Public Function CompareTo(ByVal other As DimensionEntity) As Integer Implements System.IComparable(Of DimensionEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            Return Me.Size.CompareTo(other.Size)
        End Function

#End Region

#Region " IEquatable "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is DimensionEntity Then Return Me.Equals(DirectCast(obj, DimensionEntity))
            Return False
        End Function

        Public Overloads Function Equals(ByVal other As DimensionEntity) As Boolean Implements System.IEquatable(Of DimensionEntity).Equals
            If other Is Nothing Then Return False
            ' Double.Equals treats NaN as equal to NaN, unlike the = operator on Double, so two
            ' entities holding NaN sizes compare equal here.
            Return (Me.Size.Equals(other.Size) And _
                    Me.Length.Equals(other.Length))
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.Size.GetHashCode Xor Me.Length.GetHashCode
        End Function

#End Region

#Region " オペレーター "

        Shared Operator =(ByVal x As DimensionEntity, ByVal y As DimensionEntity) As Boolean
            ' Two Nothing values are equal, and Nothing against an instance is not; when x is an
            ' instance, Equals handles a Nothing y by returning False.
            If ReferenceEquals(x, Nothing) Then Return ReferenceEquals(y, Nothing)
            Return x.Equals(y)
        End Operator

        Shared Operator <>(ByVal x As DimensionEntity, ByVal y As DimensionEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
