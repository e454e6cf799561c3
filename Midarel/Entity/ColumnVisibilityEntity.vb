' Holds one column's index and visible flag. Instances order by index alone, while equality needs
' both the index and the flag to match.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On

Namespace Entity
    Public Class ColumnVisibilityEntity
        Inherits PSC.Framework.AbstractEntity
        Implements IComparable
        Implements IComparable(Of ColumnVisibilityEntity)
        Implements IEquatable(Of ColumnVisibilityEntity)

        Private _index As Int32
        Public Property Index() As Int32
            Get
                Return Me._index
            End Get
            Set(ByVal value As Int32)
                Me._index = value
            End Set
        End Property

        Private _visible As Boolean
        Public Property Visible() As Boolean
            Get
                Return Me._visible
            End Get
            Set(ByVal value As Boolean)
                Me._visible = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal index As Int32, ByVal visible As Boolean)
            Me.New()
            Me._index = index
            Me._visible = visible
        End Sub

        ''' <summary>
        ''' Casts the base shallow clone back to this type so callers get a typed copy without a
        ''' cast of their own.
        ''' </summary>
        Public Shadows Function Clone() As ColumnVisibilityEntity
            Return DirectCast(MyBase.ShallowClone(), ColumnVisibilityEntity)
        End Function

#Region "IComparable メンバー"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' A Nothing argument also fails this type test, so it raises ArgumentException rather
            ' than ArgumentNullException.
            If TypeOf (obj) IsNot ColumnVisibilityEntity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(DirectCast(obj, ColumnVisibilityEntity))
        End Function

        Public Function CompareTo(ByVal other As ColumnVisibilityEntity) As Int32 Implements System.IComparable(Of ColumnVisibilityEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Visible is ignored here, so two entries can compare as 0 yet be unequal under
            ' Equals.
            Return Me._index.CompareTo(other._index)
        End Function

#End Region

#Region "IEquatable メンバー"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' A Nothing argument or another type gives False rather than an error, unlike
            ' CompareTo.
            If TypeOf (obj) IsNot ColumnVisibilityEntity Then Return False
            Return Equals(DirectCast(obj, ColumnVisibilityEntity))
        End Function


        Public Overloads Function Equals(ByVal other As ColumnVisibilityEntity) As Boolean Implements System.IEquatable(Of ColumnVisibilityEntity).Equals
            If other Is Nothing Then Return False
            Return Me._index.Equals(other._index) And
                Me._visible.Equals(other._visible)
        End Function


        Public Overrides Function GetHashCode() As Int32
            ' Int32 hashes to its own value and Boolean hashes to 1 or 0. So index 4 visible gives
            ' 4 Xor 1 = 5, the same as index 5 hidden (5 Xor 0).
            Return Me._index.GetHashCode Xor _
                Me._visible.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As ColumnVisibilityEntity, ByVal y As ColumnVisibilityEntity) As Boolean
            ' Two Nothing operands are equal, and Nothing against an instance is unequal. A
            ' non-null left side defers to Equals, which returns False for a Nothing right side.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Shared Operator <>(ByVal x As ColumnVisibilityEntity, ByVal y As ColumnVisibilityEntity) As Boolean
            Return Not (x = y)
        End Operator


#End Region
    End Class
End Namespace
