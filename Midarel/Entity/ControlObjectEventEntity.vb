' Holds three event-state flags, each written as an XML attribute that is left out while False. A
' field-by-field Clone and value-based Equals and GetHashCode let ControlObjectEntity copy and
' compare its Events property by content.
Namespace Entity
    Public Class ControlObjectEventEntity
        Implements ICloneable
        Implements IEquatable(Of ControlObjectEventEntity)

        ''' <summary>
        ''' All flags start False to match their DefaultValue, so a new instance serializes with no
        ''' attributes.
        ''' </summary>
        Public Sub New()
            Me.NORMAL = False
            Me.OFFNORMAL = False
            Me.FAULT = False
        End Sub


        Private _NORMAL As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute()> _
        Public Property NORMAL() As Boolean
            Get
                Return _NORMAL
            End Get
            Set(ByVal Value As Boolean)
                _NORMAL = Value
            End Set
        End Property

        Private _OFFNORMAL As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute()> _
        Public Property OFFNORMAL() As Boolean
            Get
                Return _OFFNORMAL
            End Get
            Set(ByVal Value As Boolean)
                _OFFNORMAL = Value
            End Set
        End Property

        Private _FAULT As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute()> _
        Public Property FAULT() As Boolean
            Get
                Return _FAULT
            End Get
            Set(ByVal Value As Boolean)
                _FAULT = Value
            End Set
        End Property

#Region "ICloneable Members"

        Public Function Clone() As ControlObjectEventEntity
            Return DirectCast(CloneableClone(), ControlObjectEventEntity)
        End Function


        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            ' Only three Booleans are copied, so the new instance shares nothing with its source.
            Dim newEntity As New ControlObjectEventEntity
            newEntity.NORMAL = Me.NORMAL
            newEntity.OFFNORMAL = Me.OFFNORMAL
            newEntity.FAULT = Me.FAULT
            Return newEntity
        End Function 'Clone

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, ControlObjectEventEntity))
        End Function


        Public Overloads Function Equals(ByVal other As ControlObjectEventEntity) As Boolean Implements IEquatable(Of ControlObjectEventEntity).Equals
            ' All three flags must match. Nothing, and any other type passed through the Object
            ' overload, is never equal.
            If other Is Nothing Then Return False
            If Me.NORMAL.Equals(other.NORMAL) = False Then Return False
            If Me.OFFNORMAL.Equals(other.OFFNORMAL) = False Then Return False
            If Me.FAULT.Equals(other.FAULT) = False Then Return False
            Return True
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' Each flag hashes to 1 or 0, so the result is always 0 or 1. For example, NORMAL
            ' True, OFFNORMAL True and FAULT False give 1 Xor 1 Xor 0 = 0.
            Return Me.NORMAL.GetHashCode Xor _
            Me.OFFNORMAL.GetHashCode Xor _
            Me.FAULT.GetHashCode
        End Function

#End Region

    End Class
End Namespace
