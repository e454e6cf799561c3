' Records which operating modes are enabled, a temperature range and two air-setting flags. These
' serialize as short XML attributes such as Heat or MIN, which are left out while they hold their
' False or 0 defaults. Clone copies all nine fields into a new instance. Equals and GetHashCode
' cover the same nine fields, so equal settings always hash alike. There is no CompareTo, so these
' objects define no sort order.
Namespace Entity
    Public Class ControlModeEntity
        Implements ICloneable
        Implements IEquatable(Of ControlModeEntity)

        ''' <summary>
        ''' Sets every field to its DefaultValue. A new instance therefore serializes to an element
        ''' with no attributes, and attributes missing from the XML read back as these values.
        ''' </summary>
        Public Sub New()
            Me.ModeHeat = False
            Me.ModeCool = False
            Me.ModeDry = False
            Me.ModeFan = False
            Me.ModeAuto = False
            Me.TemperatureMIN = 0
            Me.TemperatureMAX = 0
            Me.AirDirection = False
            Me.AirCapacity = False
        End Sub


        ''' <summary>
        ''' 暖房
        ''' </summary>
        Private _ModeHeat As Boolean
        ''' <summary>
        ''' The XML attribute name differs from the property name. Renaming the property leaves the
        ''' stored XML readable, but changing the attribute name does not.
        ''' </summary>
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Heat")> _
        Public Property ModeHeat() As Boolean
            Get
                Return _ModeHeat
            End Get
            Set(ByVal value As Boolean)
                _ModeHeat = value
            End Set
        End Property

        ''' <summary>
        ''' 冷房
        ''' </summary>
        Private _ModeCool As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Cool")> _
        Public Property ModeCool() As Boolean
            Get
                Return _ModeCool
            End Get
            Set(ByVal value As Boolean)
                _ModeCool = value
            End Set
        End Property

        ''' <summary>
        ''' 除湿
        ''' </summary>
        Private _ModeDry As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Dry")> _
        Public Property ModeDry() As Boolean
            Get
                Return _ModeDry
            End Get
            Set(ByVal value As Boolean)
                _ModeDry = value
            End Set
        End Property

        ''' <summary>
        ''' 送風
        ''' </summary>
        Private _ModeFan As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Fan")> _
        Public Property ModeFan() As Boolean
            Get
                Return _ModeFan
            End Get
            Set(ByVal value As Boolean)
                _ModeFan = value
            End Set
        End Property

        ''' <summary>
        ''' 自動
        ''' </summary>
        Private _ModeAuto As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Auto")> _
        Public Property ModeAuto() As Boolean
            Get
                Return _ModeAuto
            End Get
            Set(ByVal value As Boolean)
                _ModeAuto = value
            End Set
        End Property

        ''' <summary>
        ''' 温度MIN
        ''' </summary>
        Private _TemperatureMIN As Integer
        ''' <summary>
        ''' A plain Integer stored under the attribute MIN. Nothing in this class checks it against
        ''' TemperatureMAX, and both start at 0.
        ''' </summary>
        <System.ComponentModel.DefaultValue(0), _
         System.Xml.Serialization.XmlAttribute("MIN")> _
        Public Property TemperatureMIN() As Integer
            Get
                Return _TemperatureMIN
            End Get
            Set(ByVal value As Integer)
                _TemperatureMIN = value
            End Set
        End Property

        ''' <summary>
        ''' 温度MAX
        ''' </summary>
        Private _TemperatureMAX As Integer
        <System.ComponentModel.DefaultValue(0), _
         System.Xml.Serialization.XmlAttribute("MAX")> _
        Public Property TemperatureMAX() As Integer
            Get
                Return _TemperatureMAX
            End Get
            Set(ByVal value As Integer)
                _TemperatureMAX = value
            End Set
        End Property

        ''' <summary>
        ''' 風向
        ''' </summary>
        Private _AirDirection As Boolean
        ''' <summary>
        ''' AirDirection and AirCapacity are on/off Booleans, not a direction or an amount. They
        ''' serialize as Direction and Capacity.
        ''' </summary>
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Direction")> _
        Public Property AirDirection() As Boolean
            Get
                Return _AirDirection
            End Get
            Set(ByVal value As Boolean)
                _AirDirection = value
            End Set
        End Property

        ''' <summary>
        ''' 風量
        ''' </summary>
        Private _AirCapacity As Boolean
        <System.ComponentModel.DefaultValue(False), _
         System.Xml.Serialization.XmlAttribute("Capacity")> _
        Public Property AirCapacity() As Boolean
            Get
                Return _AirCapacity
            End Get
            Set(ByVal value As Boolean)
                _AirCapacity = value
            End Set
        End Property

#Region "ICloneable Members"

        Public Function Clone() As ControlModeEntity
            Return DirectCast(CloneableClone(), ControlModeEntity)
        End Function


        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            ' Every field is a Boolean or an Integer, so property assignment gives a fully
            ' separate copy. A field added later needs a line here as well as in Equals and
            ' GetHashCode.
            Dim newEntity As New ControlModeEntity
            newEntity.ModeHeat = Me.ModeHeat
            newEntity.ModeCool = Me.ModeCool
            newEntity.ModeDry = Me.ModeDry
            newEntity.ModeFan = Me.ModeFan
            newEntity.ModeAuto = Me.ModeAuto
            newEntity.TemperatureMIN = Me.TemperatureMIN
            newEntity.TemperatureMAX = Me.TemperatureMAX
            newEntity.AirDirection = Me.AirDirection
            newEntity.AirCapacity = Me.AirCapacity
            Return newEntity
        End Function 'Clone

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for other types, and the typed overload treats Nothing as
            ' unequal.
            Return Me.Equals(TryCast(obj, ControlModeEntity))
        End Function


        Public Overloads Function Equals(ByVal other As ControlModeEntity) As Boolean Implements IEquatable(Of ControlModeEntity).Equals
            If other Is Nothing Then Return False
            ' Fields are compared in declaration order, and the first mismatch returns False. All
            ' nine must match for True.
            If Me.ModeHeat.Equals(other.ModeHeat) = False Then Return False
            If Me.ModeCool.Equals(other.ModeCool) = False Then Return False
            If Me.ModeDry.Equals(other.ModeDry) = False Then Return False
            If Me.ModeFan.Equals(other.ModeFan) = False Then Return False
            If Me.ModeAuto.Equals(other.ModeAuto) = False Then Return False
            If Me.TemperatureMIN.Equals(other.TemperatureMIN) = False Then Return False
            If Me.TemperatureMAX.Equals(other.TemperatureMAX) = False Then Return False
            If Me.AirDirection.Equals(other.AirDirection) = False Then Return False
            If Me.AirCapacity.Equals(other.AirCapacity) = False Then Return False
            Return True
        End Function


        Public Overrides Function GetHashCode() As Integer
            ' Boolean.GetHashCode gives 1 for True and 0 for False, and Int32 hashes are the
            ' values themselves. ModeHeat True and TemperatureMIN 20, with everything else at its
            ' default, gives 1 Xor 20 = 21.
            Return Me.ModeHeat.GetHashCode Xor _
            Me.ModeCool.GetHashCode Xor _
            Me.ModeDry.GetHashCode Xor _
            Me.ModeFan.GetHashCode Xor _
            Me.ModeAuto.GetHashCode Xor _
            Me.TemperatureMIN.GetHashCode Xor _
            Me.TemperatureMAX.GetHashCode Xor _
            Me.AirDirection.GetHashCode Xor _
            Me.AirCapacity.GetHashCode
        End Function

#End Region

    End Class
End Namespace
