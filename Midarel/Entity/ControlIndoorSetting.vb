' Collects six lists of ControlInputEntity, for demand, fire alarm, power outage, security,
' private power generation and general inputs, plus one ControlModeEntity. The constructor fills
' every property with a fresh object. Each list serializes as an element named after its property,
' with one "Input" child per entity. Clone reassigns every property of a new instance to a clone
' of the matching object, so the copy shares no lists or entities with the source.
Namespace Entity

  ''' <summary> CentralControllerの連系信号入力</summary>
  ''' <remarks></remarks>
  Public Class ControlIndoorSetting
    Implements ICloneable

    ''' <summary>
    ''' All seven properties are non-Nothing after construction. Clone calls Clone on each without
    ''' checking, so a property set to Nothing would make cloning throw.
    ''' </summary>
    Public Sub New()
      Me.Demand = New ControlInputCollection
      Me.FireAlarm = New ControlInputCollection
      Me.PowerOutage = New ControlInputCollection
      Me.Security = New ControlInputCollection
      Me.PrivatePowerGeneration = New ControlInputCollection
      Me.General = New ControlInputCollection
      Me.Mode = New ControlModeEntity
    End Sub

    ''' <summary>
    ''' XmlArray with no name takes the property name, so this element is "Demand". The other lists
    ''' follow the same pattern, and all share the item name "Input".
    ''' </summary>
    <Xml.Serialization.XmlArray(), _
     Xml.Serialization.XmlArrayItem("Input", GetType(ControlInputEntity))> _
    Public Property Demand() As ControlInputCollection
      Get
        Return m_Demand
      End Get
      Set(ByVal value As ControlInputCollection)
        m_Demand = value
      End Set
    End Property
    Private m_Demand As ControlInputCollection

    <Xml.Serialization.XmlArray(), _
     Xml.Serialization.XmlArrayItem("Input", GetType(ControlInputEntity))> _
    Public Property FireAlarm() As ControlInputCollection
      Get
        Return m_FireAlarm
      End Get
      Set(ByVal value As ControlInputCollection)
        m_FireAlarm = value
      End Set
    End Property
    Private m_FireAlarm As ControlInputCollection

    <Xml.Serialization.XmlArray(), _
     Xml.Serialization.XmlArrayItem("Input", GetType(ControlInputEntity))> _
    Public Property PowerOutage() As ControlInputCollection
      Get
        Return m_PowerOutage
      End Get
      Set(ByVal value As ControlInputCollection)
        m_PowerOutage = value
      End Set
    End Property
    Private m_PowerOutage As ControlInputCollection

    <Xml.Serialization.XmlArray(), _
     Xml.Serialization.XmlArrayItem("Input", GetType(ControlInputEntity))> _
    Public Property Security() As ControlInputCollection
      Get
        Return m_Security
      End Get
      Set(ByVal value As ControlInputCollection)
        m_Security = value
      End Set
    End Property
    Private m_Security As ControlInputCollection

    <Xml.Serialization.XmlArray(), _
     Xml.Serialization.XmlArrayItem("Input", GetType(ControlInputEntity))> _
    Public Property PrivatePowerGeneration() As ControlInputCollection
      Get
        Return m_PrivatePowerGeneration
      End Get
      Set(ByVal value As ControlInputCollection)
        m_PrivatePowerGeneration = value
      End Set
    End Property
    Private m_PrivatePowerGeneration As ControlInputCollection

    <Xml.Serialization.XmlArray(), _
     Xml.Serialization.XmlArrayItem("Input", GetType(ControlInputEntity))> _
    Public Property General() As ControlInputCollection
      Get
        Return m_General
      End Get
      Set(ByVal value As ControlInputCollection)
        m_General = value
      End Set
    End Property
    Private m_General As ControlInputCollection

    ''' <summary>
    ''' Mode carries no XML attributes, so it serializes as a child element named Mode.
    ''' </summary>
    Public Property Mode() As ControlModeEntity
      Get
        Return m_Mode
      End Get
      Set(ByVal value As ControlModeEntity)
        m_Mode = value
      End Set
    End Property
    Private m_Mode As ControlModeEntity

#Region "Clone"
    Public Shadows Function Clone() As ControlIndoorSetting
      Return DirectCast(CloneableClone, ControlIndoorSetting)
    End Function
    Protected Function CloneableClone() As Object
      ' The new instance's constructor-made objects are replaced one by one below, not filled.
      Dim Value As New ControlIndoorSetting
      Value.Demand = Me.Demand.Clone
      Value.FireAlarm = Me.FireAlarm.Clone
      Value.PowerOutage = Me.PowerOutage.Clone
      Value.Security = Me.Security.Clone
      Value.PrivatePowerGeneration = Me.PrivatePowerGeneration.Clone
      Value.General = Me.General.Clone
      Value.Mode = Me.Mode.Clone
      Return Value
    End Function
    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function
#End Region ' Clone

  End Class
End Namespace
