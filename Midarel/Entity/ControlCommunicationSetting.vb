' Bundles four collections, links, objects, priorities and partners, into one serializable
' setting. The constructor gives each property an empty collection. The setters let
' deserialization or Clone swap in whole collections. Clone builds a new instance and replaces
' each of its collections with the matching collection's own Clone.
Imports System.Xml.Serialization

Namespace Entity
  ''' <summary> CentralControllerの連系信号出力</summary>
  ''' <remarks></remarks>
  Public Class ControlCommunicationSetting
    Implements ICloneable


    ''' <summary>
    ''' After construction no property is Nothing. CloneableClone calls Clone on all four without
    ''' checks, so none may be set to Nothing before cloning.
    ''' </summary>
    Public Sub New()
      Me.Links = New ControlLinkCollection
      Me.Objects = New ControlObjectCollection
      Me.Priorites = New ControlPriorityCollection
      Me.Partners = New ControlPartnerCollection

    End Sub

    <XmlArray("Links")> _
   <XmlArrayItem("Link", GetType(ControlLinkEntity))> _
    Public Property Links() As ControlLinkCollection
      Get
        Return m_Links
      End Get
      Set(ByVal value As ControlLinkCollection)
        m_Links = value
      End Set
    End Property
    Private m_Links As ControlLinkCollection

    <XmlArray("Objects")> _
    <XmlArrayItem("Object", GetType(ControlObjectEntity))> _
    Public Property Objects() As ControlObjectCollection
      Get
        Return m_Objects
      End Get
      Set(ByVal value As ControlObjectCollection)
        m_Objects = value
      End Set
    End Property
    Private m_Objects As ControlObjectCollection

    ''' <summary>
    ''' The XML element name is spelled "Priorites". Changing it would change the element name and
    ''' stop existing XML from matching.
    ''' </summary>
    <XmlArray("Priorites")> _
    <XmlArrayItem("Priority", GetType(ControlPriorityEntity))> _
   Public Property Priorites() As ControlPriorityCollection
      Get
        Return m_Priorites
      End Get
      Set(ByVal value As ControlPriorityCollection)
        m_Priorites = value
      End Set
    End Property
    Private m_Priorites As ControlPriorityCollection

    <XmlArray("Partners")> _
    <XmlArrayItem("Partner", GetType(ControlPartnerEntity))> _
    Public Property Partners() As ControlPartnerCollection
      Get
        Return m_Partners
      End Get
      Set(ByVal value As ControlPartnerCollection)
        m_Partners = value
      End Set
    End Property
    Private m_Partners As ControlPartnerCollection

#Region "clone"
    Public Shadows Function Clone() As ControlCommunicationSetting
      Return DirectCast(CloneableClone, ControlCommunicationSetting)
    End Function
    Protected Function CloneableClone() As Object
      ' The empty collections made by the new instance's constructor are discarded, because each
      ' property is reassigned to a cloned collection.
      Dim Value As New ControlCommunicationSetting
      Value.Links = Me.Links.Clone
      Value.Objects = Me.Objects.Clone
      Value.Priorites = Me.Priorites.Clone
      Value.Partners = Me.Partners.Clone
      Return Value
    End Function
    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function
#End Region ' clone


  End Class
End Namespace
