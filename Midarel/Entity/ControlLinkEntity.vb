' Describes one control link as a flat set of numbers, an address string, enums and a name,
' serialized by XmlSerializer. Some values are written as attributes, and values marked with
' DefaultValue are left out while they hold that default. Clone copies all twelve fields into a
' new instance. CompareTo orders by No alone, which is what the collection's binary search works
' on. Equals and GetHashCode cover all twelve fields, so two links with the same No compare as 0
' yet are equal only if every field matches.
Namespace Entity
    Public Class ControlLinkEntity
        Implements ICloneable
        Implements IComparable
        Implements IComparable(Of ControlLinkEntity)
        Implements IEquatable(Of ControlLinkEntity)

        ''' <summary>
        ''' Every property gets a starting value here, because XmlSerializer builds instances
        ''' through this constructor. Any value missing from the XML keeps its value from here, such
        ''' as PortNo 47808 or ObjectType BI. String.Empty for IPAddress and SignalName also
        ''' matters: Equals and GetHashCode call methods on those strings.
        ''' </summary>
        Sub New()
            Me.No = 0
            Me.ServerNo = 0
            Me.SignalNo = 0
            Me.DeviceObjectNo = 0
            Me.IPAddress = String.Empty
            Me.PortNo = 47808
            Me.IOFunction = IOFunctions.None
            Me.ObjectType = ControlObjectTypes.BI
            Me.ObjectNo = 0
            Me.SignalLogic = SignalLogics.Negative
            Me.SignalName = String.Empty
            Me.GeneralSignal = SignalLogics.Negative
        End Sub


        Private _No As Integer
        ''' <summary>
        ''' Written as an XML attribute rather than a child element, and it is the only field
        ''' CompareTo looks at.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal Value As Integer)
                _No = Value
            End Set
        End Property

        Private _ServerNo As Integer
        <System.Xml.Serialization.XmlAttribute()> _
        Public Property ServerNo() As Integer
            Get
                Return _ServerNo
            End Get
            Set(ByVal Value As Integer)
                _ServerNo = Value
            End Set
        End Property

        ''' <summary>
        ''' 信号No.
        ''' </summary>
        Private _SignalNo As Integer
        <System.Xml.Serialization.XmlAttribute()> _
        Public Property SignalNo() As Integer
            Get
                Return _SignalNo
            End Get
            Set(ByVal Value As Integer)
                _SignalNo = Value
            End Set
        End Property

        ''' <summary>
        ''' LC15
        ''' </summary>
        Private _DeviceObjectNo As Integer
        ''' <summary>
        ''' With DefaultValue(0), XmlSerializer leaves DeviceObjectNo out of the output while it is
        ''' 0. Reading XML without it leaves the constructor's 0 in place.
        ''' </summary>
        <System.ComponentModel.DefaultValue(0)> _
        Public Property DeviceObjectNo() As Integer
            Get
                Return _DeviceObjectNo
            End Get
            Set(ByVal Value As Integer)
                _DeviceObjectNo = Value
            End Set
        End Property

        ''' <summary>
        ''' IPアドレス
        ''' </summary>
        Private _IPAddress As String
        ''' <summary>
        ''' Matches the constructor's String.Empty, so an empty IPAddress is left out of the XML
        ''' and any other value, the blank placeholder "...." included, is written.
        ''' </summary>
        <System.ComponentModel.DefaultValue("")> _
        Public Property IPAddress() As String
            Get
                Return _IPAddress
            End Get
            Set(ByVal Value As String)
                _IPAddress = Value
            End Set
        End Property

        Private _PortNo As Integer
        ''' <summary>
        ''' There is no DefaultValue here, so PortNo is always written as an element, even when it
        ''' still holds the constructor's value.
        ''' </summary>
        Public Property PortNo() As Integer
            Get
                Return _PortNo
            End Get
            Set(ByVal Value As Integer)
                _PortNo = Value
            End Set
        End Property

        ''' <summary>
        ''' I/O機能
        ''' </summary>
        Private _IOFunction As IOFunctions
        <System.ComponentModel.DefaultValue(0)> _
        Public Property IOFunction() As IOFunctions
            Get
                Return _IOFunction
            End Get
            Set(ByVal Value As IOFunctions)
                _IOFunction = Value
            End Set
        End Property

        ''' <summary>
        ''' オブジェクト
        ''' </summary>
        Private _ObjectType As ControlObjectTypes
        ''' <summary>
        ''' There is no DefaultValue here, so ObjectType is written even when it holds the
        ''' constructor's BI.
        ''' </summary>
        Public Property ObjectType() As ControlObjectTypes
            Get
                Return _ObjectType
            End Get
            Set(ByVal Value As ControlObjectTypes)
                _ObjectType = Value
            End Set
        End Property

        ''' <summary>
        ''' オブジェクトno
        ''' </summary>
        Private _ObjectNo As Integer
        <System.ComponentModel.DefaultValue(0)> _
        Public Property ObjectNo() As Integer
            Get
                Return _ObjectNo
            End Get
            Set(ByVal Value As Integer)
                _ObjectNo = Value
            End Set
        End Property

        ''' <summary>
        ''' 信号論理
        ''' </summary>
        Private _SignalLogic As SignalLogics
        Public Property SignalLogic() As SignalLogics
            Get
                Return _SignalLogic
            End Get
            Set(ByVal Value As SignalLogics)
                _SignalLogic = Value
            End Set
        End Property

        ''' <summary>
        ''' 信号名称
        ''' </summary>
        Private _SignalName As String
        <System.ComponentModel.DefaultValue("")> _
        Public Property SignalName() As String
            Get
                Return _SignalName
            End Get
            Set(ByVal Value As String)
                _SignalName = Value
            End Set
        End Property

        ''' <summary>
        ''' general signal : Normal/Reverse
        ''' </summary>
        Private _GeneralSignal As SignalLogics
        ''' <summary>
        ''' Uses the same SignalLogics enum as SignalLogic and also starts at Negative. The two are
        ''' still copied, compared and hashed as separate fields.
        ''' </summary>
        Public Property GeneralSignal() As SignalLogics
            Get
                Return _GeneralSignal
            End Get
            Set(ByVal value As SignalLogics)
                _GeneralSignal = value
            End Set
        End Property

#Region "ICloneable Members"

        ''' <summary>
        ''' A typed wrapper over the ICloneable implementation, so callers get a ControlLinkEntity
        ''' without a cast.
        ''' </summary>
        Public Function Clone() As ControlLinkEntity
            Return DirectCast(CloneableClone(), ControlLinkEntity)
        End Function


        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            ' Every field is a value type or a String, so assigning each property gives a copy
            ' that edits to the source cannot reach. A field added to the class needs a line here
            ' and in Equals and GetHashCode, or clones and comparisons will miss it.
            Dim newEntity As New ControlLinkEntity
            newEntity.No = No
            newEntity.ServerNo = ServerNo
            newEntity.SignalNo = SignalNo
            newEntity.DeviceObjectNo = DeviceObjectNo
            newEntity.IPAddress = IPAddress
            newEntity.PortNo = PortNo
            newEntity.IOFunction = IOFunction
            newEntity.ObjectType = ObjectType
            newEntity.ObjectNo = ObjectNo
            newEntity.SignalLogic = SignalLogic
            newEntity.SignalName = SignalName
            newEntity.GeneralSignal = GeneralSignal
            Return newEntity
        End Function 'Clone

#End Region

#Region "IComparable Members"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' TryCast turns an argument of another type into Nothing. Comparing with another type,
            ' or with Nothing, therefore raises ArgumentNullException from the typed overload
            ' rather than InvalidCastException.
            Return Me.CompareTo(TryCast(obj, ControlLinkEntity))
        End Function


        Public Function CompareTo(ByVal other As ControlLinkEntity) As Integer Implements IComparable(Of ControlLinkEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Orders by No only. No 3 against No 7 gives a negative result, and two links both
            ' numbered 3 compare as 0 whatever their other fields hold.
            Return Me.No.CompareTo(other.No)
        End Function

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing and objects of any other type come back from TryCast as Nothing, so they are
            ' never equal.
            Return Me.Equals(TryCast(obj, ControlLinkEntity))
        End Function


        Public Overloads Function Equals(ByVal other As ControlLinkEntity) As Boolean Implements IEquatable(Of ControlLinkEntity).Equals
            If other Is Nothing Then Return False
            ' The checks stop at the first field that differs. IPAddress and SignalName use
            ' String.Equals, which is ordinal and case-sensitive, and it throws if this instance
            ' holds Nothing in either field.
            If Me.No.Equals(other.No) = False Then Return False
            If Me.ServerNo.Equals(other.ServerNo) = False Then Return False
            If Me.SignalNo.Equals(other.SignalNo) = False Then Return False
            If Me.DeviceObjectNo.Equals(other.DeviceObjectNo) = False Then Return False
            If Me.IPAddress.Equals(other.IPAddress) = False Then Return False
            If Me.PortNo.Equals(other.PortNo) = False Then Return False
            If Me.IOFunction.Equals(other.IOFunction) = False Then Return False
            If Me.ObjectType.Equals(other.ObjectType) = False Then Return False
            If Me.ObjectNo.Equals(other.ObjectNo) = False Then Return False
            If Me.SignalLogic.Equals(other.SignalLogic) = False Then Return False
            If Me.SignalName.Equals(other.SignalName) = False Then Return False
            If Me.GeneralSignal.Equals(other.GeneralSignal) = False Then Return False
            Return True
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' XORs the hash of each field that Equals compares, so equal links always hash alike.
            ' Int32 hashes are the values themselves, so No 1 and ServerNo 2 contribute 1 Xor 2 =
            ' 3 before the rest are mixed in. A Nothing IPAddress or SignalName throws here as
            ' well.
            Return Me.No.GetHashCode Xor _
            Me.ServerNo.GetHashCode Xor _
            Me.SignalNo.GetHashCode Xor _
            Me.DeviceObjectNo.GetHashCode Xor _
            Me.IPAddress.GetHashCode Xor _
            Me.PortNo.GetHashCode Xor _
            Me.IOFunction.GetHashCode Xor _
            Me.ObjectType.GetHashCode Xor _
            Me.ObjectNo.GetHashCode Xor _
            Me.SignalLogic.GetHashCode Xor _
            Me.SignalName.GetHashCode Xor _
            Me.GeneralSignal.GetHashCode
        End Function

#End Region

    End Class
End Namespace
