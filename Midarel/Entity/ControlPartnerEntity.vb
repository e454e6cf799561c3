' Pairs a partner number with an IP address string, and both serialize as XML attributes.
' CompareTo orders by No for the collection's binary search. Equals and GetHashCode require both
' fields to match.
Namespace Entity
    Public Class ControlPartnerEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of ControlPartnerEntity)
        Implements IEquatable(Of ControlPartnerEntity)

        ''' <summary>
        ''' IPAddress starts as String.Empty because Equals and GetHashCode call its methods on this
        ''' instance and would throw on Nothing.
        ''' </summary>
        Public Sub New()
            Me.No = 0
            Me.IPAddress = String.Empty
        End Sub


        Private _No As Integer
        <System.Xml.Serialization.XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal Value As Integer)
                _No = Value
            End Set
        End Property

        Private _IPAddress As String
        ''' <summary>
        ''' There is no DefaultValue here, so an empty address is still written, as an empty
        ''' attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute()> _
        Public Property IPAddress() As String
            Get
                Return _IPAddress
            End Get
            Set(ByVal Value As String)
                _IPAddress = Value
            End Set
        End Property

#Region "ICloneable Members"

        Public Function Clone() As ControlPartnerEntity
            Return DirectCast(CloneableClone(), ControlPartnerEntity)
        End Function


        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim newEntity As New ControlPartnerEntity
            newEntity.No = Me.No
            newEntity.IPAddress = Me.IPAddress
            Return newEntity
        End Function

#End Region

#Region "IComparable"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return Me.CompareTo(TryCast(obj, ControlPartnerEntity))
        End Function


        Public Function CompareTo(ByVal other As ControlPartnerEntity) As Integer Implements IComparable(Of ControlPartnerEntity).CompareTo
            ' Nothing, or another type passed through the Object overload, raises
            ' ArgumentNullException. Partners with the same No compare as 0.
            If other Is Nothing Then Throw New ArgumentNullException("other")
            Return Me.No.CompareTo(other.No)
        End Function

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, ControlPartnerEntity))
        End Function


        Public Overloads Function Equals(ByVal other As ControlPartnerEntity) As Boolean Implements IEquatable(Of ControlPartnerEntity).Equals
            If other Is Nothing Then Return False
            If Me.No.Equals(other.No) = False Then Return False
            ' String.Equals is ordinal and case-sensitive here, so the address text must match
            ' character for character.
            If Me.IPAddress.Equals(other.IPAddress) = False Then Return False
            Return True
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' No 4 hashes to 4, which is then XORed with the address string's hash. Equal partners
            ' always give equal results.
            Return Me.No.GetHashCode Xor Me.IPAddress.GetHashCode
        End Function

#End Region

    End Class
End Namespace
