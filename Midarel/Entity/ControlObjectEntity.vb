' Describes the settings of one control object: which object it is, its type, event flags held in
' a nested ControlObjectEventEntity, an event judging time and a COV permission. Clone also clones
' Events, so a copy never shares the flags object with its source. CompareTo orders by Objects
' alone. Equals and GetHashCode cover all five fields and use ControlObjectEventEntity's value
' comparison for Events.
Namespace Entity
    Public Class ControlObjectEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of ControlObjectEntity)
        Implements IEquatable(Of ControlObjectEntity)

        ''' <summary>
        ''' Events starts as a fresh instance rather than Nothing. Equals, GetHashCode and Clone
        ''' rely on this, because they call its methods without a check.
        ''' </summary>
        Public Sub New()
            Me.Objects = ControlObjects.Maneuvering
            Me.ObjectType = ControlObjectTypes.None
            Me.Events = New ControlObjectEventEntity
            Me.EventJudgeTime = 0
            Me.CovOnOff = Permissions.NotAllowed
        End Sub


        ''' <summary>
        ''' オブジェクト
        ''' </summary>
        Private _Objects As ControlObjects
        <System.Xml.Serialization.XmlAttribute()> _
        Public Property Objects() As ControlObjects
            Get
                Return _Objects
            End Get
            Set(ByVal value As ControlObjects)
                _Objects = value
            End Set
        End Property

        Private _ObjectType As ControlObjectTypes
        <System.Xml.Serialization.XmlAttribute("Type")> _
        Public Property ObjectType() As ControlObjectTypes
            Get
                Return _ObjectType
            End Get
            Set(ByVal value As ControlObjectTypes)
                _ObjectType = value
            End Set
        End Property

        ''' <summary>
        ''' イベント
        ''' </summary>
        Private _Events As ControlObjectEventEntity
        ''' <summary>
        ''' Has no XML attribute marker, so Events is written as a child element carrying its own
        ''' flag attributes.
        ''' </summary>
        Public Property Events() As ControlObjectEventEntity
            Get
                Return _Events
            End Get
            Set(ByVal value As ControlObjectEventEntity)
                _Events = value
            End Set
        End Property

        ''' <summary>
        ''' イベント判定時間（msec)
        ''' </summary>
        Private _EventJudgeTime As Integer
        <System.ComponentModel.DefaultValue(0)> _
        Public Property EventJudgeTime() As Integer
            Get
                Return _EventJudgeTime
            End Get
            Set(ByVal value As Integer)
                _EventJudgeTime = value
            End Set
        End Property

        ''' <summary>
        ''' COV 無効/有効
        ''' </summary>
        Private _CovOnOff As Permissions
        <System.ComponentModel.DefaultValue(0)> _
        Public Property CovOnOff() As Permissions
            Get
                Return _CovOnOff
            End Get
            Set(ByVal value As Permissions)
                _CovOnOff = value
            End Set
        End Property

#Region "ICloneable Members"

        Public Function Clone() As ControlObjectEntity
            Return DirectCast(CloneableClone(), ControlObjectEntity)
        End Function


        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim newEntity As New ControlObjectEntity
            newEntity.Objects = Me.Objects
            newEntity.ObjectType = Me.ObjectType
            ' Events is cloned rather than assigned. If it were shared, a change to one copy's
            ' flags would show in the other.
            newEntity.Events = Me.Events.Clone()
            newEntity.EventJudgeTime = Me.EventJudgeTime
            newEntity.CovOnOff = Me.CovOnOff
            Return newEntity
        End Function 'Clone

#End Region

#Region "IComparable"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Both other types and Nothing reach the typed overload as Nothing and raise
            ' ArgumentNullException.
            Return Me.CompareTo(TryCast(obj, ControlObjectEntity))
        End Function


        Public Function CompareTo(ByVal other As ControlObjectEntity) As Integer Implements IComparable(Of ControlObjectEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Compares the Objects enum by its underlying value. Two entries for the same object
            ' compare as 0 even if their type, events or timing differ.
            Return Me.Objects.CompareTo(other.Objects)
        End Function

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, ControlObjectEntity))
        End Function


        Public Overloads Function Equals(ByVal other As ControlObjectEntity) As Boolean Implements IEquatable(Of ControlObjectEntity).Equals
            If other Is Nothing Then Return False
            If Me.Objects.Equals(other.Objects) = False Then Return False
            If Me.ObjectType.Equals(other.ObjectType) = False Then Return False
            ' Uses ControlObjectEventEntity.Equals, so two separate Events instances with the same
            ' three flags count as equal.
            If Me.Events.Equals(other.Events) = False Then Return False
            If Me.EventJudgeTime.Equals(other.EventJudgeTime) = False Then Return False
            If Me.CovOnOff.Equals(other.CovOnOff) = False Then Return False
            Return True
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' Events.GetHashCode is the flag-based hash, so equal entities get equal hashes even
            ' though their Events are separate instances.
            Return Me.Objects.GetHashCode Xor _
            Me.ObjectType.GetHashCode Xor _
            Me.Events.GetHashCode Xor _
            Me.EventJudgeTime.GetHashCode Xor _
            Me.CovOnOff.GetHashCode
        End Function

#End Region

    End Class
End Namespace
