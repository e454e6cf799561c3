' Holds a central controller's connection settings in four groups: compliant, central, on/off and
' BMS system. Each group is an integer count plus a ControllerSettingCollection. The class also
' keeps a network system type and a power-distribution flag. The collections are created with the
' object and exposed read-only, so XML reading and cloning fill them in place. CopyConnectSetting
' and RemoveConnectSetting run one outdoor-number operation over all four collections, and Clone
' rebuilds a new instance from copies of every field.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity
  Public Class CentralControllerEntity
    Implements ICloneable

    ''' <summary>
    ''' Nothing in this class keeps a count equal to the number of items in its matching collection;
    ''' each count is set only through its own property.
    ''' </summary>
    Private _compliantCount As Integer
    ''' <summary>
    ''' Created here and exposed without a setter, so XmlSerializer adds deserialized items to this
    ''' existing instance rather than replacing it.
    ''' </summary>
    Private _compliantSettings As New ControllerSettingCollection

    Private _centralCount As Integer
    Private _centralSettings As New ControllerSettingCollection

    Private _onOffCount As Integer
    Private _onOffSettings As New ControllerSettingCollection

    Private _bmsSystemCount As Integer
    Private _bmsSystemSettings As New ControllerSettingCollection

    ''' <summary>
    ''' Starts as None, and Clone copies it as is.
    ''' </summary>
    Private _networkSystem As SystemTypes = SystemTypes.None
    Private _PowerDistribution As Boolean

    '-- Compliant --
    Public Property CompliantCount() As Integer
      Get
        Return _compliantCount
      End Get
      Set(ByVal value As Integer)
        _compliantCount = value
      End Set
    End Property

    <XmlArray("CompliantSettings"), XmlArrayItem("CompliantSetting", GetType(ControllerSettingEntity))> _
    Public ReadOnly Property CompliantSettings() As ControllerSettingCollection
      Get
        Return _compliantSettings
      End Get
    End Property

    '-- Central --
    Public Property CentralCount() As Integer
      Get
        Return _centralCount
      End Get
      Set(ByVal value As Integer)
        _centralCount = value
      End Set
    End Property

    <XmlArray("CentralSettings"), XmlArrayItem("CentralSetting", GetType(ControllerSettingEntity))> _
    Public ReadOnly Property CentralSettings() As ControllerSettingCollection
      Get
        Return _centralSettings
      End Get
    End Property

    '-- OnOff
    Public Property OnOffCount() As Integer
      Get
        Return _onOffCount
      End Get
      Set(ByVal value As Integer)
        _onOffCount = value
      End Set
    End Property

    <XmlArray("OnOffSettings"), XmlArrayItem("OnOffSetting", GetType(ControllerSettingEntity))> _
    Public ReadOnly Property OnOffSettings() As ControllerSettingCollection
      Get
        Return _onOffSettings
      End Get
    End Property

    '-- BMS System --
    Public Property BmsSystemCount() As Integer
      Get
        Return _bmsSystemCount
      End Get
      Set(ByVal value As Integer)
        _bmsSystemCount = value
      End Set
    End Property

    <XmlArray("BmsSystemSettings"), XmlArrayItem("BmsSystemSetting", GetType(ControllerSettingEntity))> _
    Public ReadOnly Property BmsSystemSettings() As ControllerSettingCollection
      Get
        Return _bmsSystemSettings
      End Get
    End Property

    Public ReadOnly Property BmsSystem() As SystemTypes
      Get
        ' An empty BMS collection gives None. Otherwise only the first setting decides the result,
        ' and any later settings' BmsSystem values are ignored.
        If _bmsSystemSettings.Count = 0 Then Return SystemTypes.None
        Return _bmsSystemSettings(0).BmsSystem
      End Get
    End Property

    '-- NetworkSystemType --
    Public Property NetworkSystem() As SystemTypes
      Get
        Return _networkSystem
      End Get
      Set(ByVal value As SystemTypes)
        _networkSystem = value
      End Set
    End Property

    Public Property PowerDistribution As Boolean
      Get
        Return _PowerDistribution
      End Get
      Set(ByVal value As Boolean)
        _PowerDistribution = value
      End Set
    End Property


#Region "Method"
    Public Sub CopyConnectSetting(ByVal source As Integer, ByVal destination As Integer)
      ' The four collections go into one list in a fixed order so that a single nested loop
      ' handles every group the same way.
      Dim list As New List(Of ControllerSettingCollection)
      list.Add(CompliantSettings)
      list.Add(CentralSettings)
      list.Add(OnOffSettings)
      list.Add(BmsSystemSettings)

      For Each settings As ControllerSettingCollection In list
        For Each setting As ControllerSettingEntity In settings
          ' Only settings connected to the source number are touched. For example, copying 3 to 5
          ' calls CopyConnectSystem(3, 5) on each setting for which IsConnected(3) is true, and
          ' leaves every other setting unchanged.
          If setting.IsConnected(source) Then
            setting.CopyConnectSystem(source, destination)
          End If
        Next
      Next
    End Sub

    ''' <summary>
    ''' Hands the same outdoor number to each collection's RemoveConnectSetting, which applies it to
    ''' every setting in that collection.
    ''' </summary>
    Public Sub RemoveConnectSetting(ByVal outdoorNo As Integer)
      _compliantSettings.RemoveConnectSetting(outdoorNo)
      _centralSettings.RemoveConnectSetting(outdoorNo)
      _onOffSettings.RemoveConnectSetting(outdoorNo)
      _bmsSystemSettings.RemoveConnectSetting(outdoorNo)
    End Sub
#End Region 'Method

#Region "IClonable"
    ''' <summary>
    ''' Typed wrapper over the ICloneable implementation, so callers get a CentralControllerEntity
    ''' without casting.
    ''' </summary>
    Public Shadows Function Clone() As CentralControllerEntity
      Return DirectCast(CloneableClone, CentralControllerEntity)
    End Function

    Private Function CloneableClone() As Object Implements System.ICloneable.Clone
      ' The new instance already owns empty collections that cannot be replaced. Each group is
      ' therefore filled with AddRange from a cloned copy, so the clone shares no setting objects
      ' with this instance.
      Dim ret As New CentralControllerEntity
      ret.CompliantCount = _compliantCount
      ret.CompliantSettings.AddRange(_compliantSettings.Clone())

      ret.CentralCount = _centralCount
      ret.CentralSettings.AddRange(_centralSettings.Clone())

      ret.OnOffCount = _onOffCount
      ret.OnOffSettings.AddRange(_onOffSettings.Clone)

      ret.BmsSystemCount = _bmsSystemCount
      ret.BmsSystemSettings.AddRange(_bmsSystemSettings.Clone)

      ret.NetworkSystem = _networkSystem

      ' Reads through the property rather than the field; both hold the same value.
      ret.PowerDistribution = PowerDistribution
      Return ret
    End Function
#End Region 'IClonable


  End Class


End Namespace
