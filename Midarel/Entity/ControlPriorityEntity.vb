' Holds one control priority pairing, an Objects value and an integer Priority, both written as
' XML attributes when serialized. Instances can be copied with Clone, sorted with CompareTo and
' used as keys through Equals and GetHashCode. Ordering looks only at Objects, while equality and
' hashing look at both values. So two entities that differ only in Priority sort as equal
' (CompareTo returns 0), yet Equals returns False.
Imports System.Xml.Serialization

Namespace Entity

    Public Class ControlPriorityEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of ControlPriorityEntity)
        Implements IEquatable(Of ControlPriorityEntity)

#Region " プロパティ "
        Private _Objects As ControlPriorityObjects = ControlPriorityObjects.Control
        <XmlAttribute()> _
        Public Property Objects As ControlPriorityObjects
            Get
                Return _Objects
            End Get
            Set(value As ControlPriorityObjects)
                _Objects = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 1, so a newly constructed entity already has a priority before any setter is
        ''' called.
        ''' </summary>
        Private _Priority As Integer = 1
        <XmlAttribute()> _
        Public Property Priority As Integer
            Get
                Return _Priority
            End Get
            Set(value As Integer)
                _Priority = value
            End Set
        End Property

#End Region

        Public Shadows Function Clone() As ControlPriorityEntity
            Return DirectCast(CloneableClone(), ControlPriorityEntity)
        End Function
        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Return New ControlPriorityEntity With {
                .Objects = Me.Objects,
                .Priority = Me.Priority
            }
        End Function

        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            ' TryCast turns any argument that is not a ControlPriorityEntity into Nothing, so a
            ' foreign type ends up raising ArgumentNullException from the typed overload rather
            ' than ArgumentException.
            Return Me.CompareTo(TryCast(obj, ControlPriorityEntity))
        End Function
        Public Function CompareTo(other As ControlPriorityEntity) As Integer Implements System.IComparable(Of ControlPriorityEntity).CompareTo
            If other Is Nothing Then
                Throw New System.ArgumentNullException("other")
            End If
            Return Me.Objects.CompareTo(other.Objects)
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, ControlPriorityEntity))
        End Function
        Public Overloads Function Equals(ByVal other As ControlPriorityEntity) As Boolean Implements System.IEquatable(Of ControlPriorityEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Both values must match; for example, equal Objects with Priority 1 against Priority
            ' 2 returns False.
            If Not Me.Objects.Equals(other.Objects) OrElse
               Not Me.Priority.Equals(other.Priority) Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Uses the same two values as Equals, so entities that are equal also produce the same
            ' hash.
            Return Me.Objects.GetHashCode Xor
                   Me.Priority.GetHashCode
        End Function

    End Class

End Namespace
