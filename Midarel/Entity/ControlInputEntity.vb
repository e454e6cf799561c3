' Describes one input signal source, identified by input type, server number, interface index,
' channel number and link number, and carrying a level. The constructor values match the
' DefaultValue attributes, so unchanged values are left out of the XML. Clone copies all six
' values. Ordering uses the five identifying fields. Equality and the hash code use all six.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity


  Public Class ControlInputEntity
    Implements ICloneable
    Implements IComparable
    Implements IComparable(Of ControlInputEntity)
    Implements IEquatable(Of ControlInputEntity)

    ''' <summary>
    ''' ServerNo, InterfaceIndexNo and ChannelNo start at -1, and LinkNo and Level at 0, matching
    ''' their DefaultValue attributes, so those attributes are omitted when unchanged. InputType has
    ''' no DefaultValue and is always written.
    ''' </summary>
    Public Sub New()
      Me.InputType = ControlInputTypes.Interface
      Me.ServerNo = -1
      Me.InterfaceIndexNo = -1
      Me.ChannelNo = -1
      Me.LinkNo = 0
      Me.Level = 0
    End Sub
#Region "要求事象"
    '入力信号
    <XmlAttribute("Type")> _
    Public Property InputType() As ControlInputTypes
      Get
        Return m_InputType
      End Get
      Set(ByVal value As ControlInputTypes)
        m_InputType = value
      End Set
    End Property
    Private m_InputType As ControlInputTypes

    ' Server番号
    <XmlAttribute(), _
     DefaultValue(-1)> _
   Public Property ServerNo() As Integer
      Get
        Return m_ServerNo
      End Get
      Set(ByVal value As Integer)
        m_ServerNo = value
      End Set
    End Property
    Private m_ServerNo As Integer

    ' 要求信号の送信元のROWマトリクスのCDインターフェース番号
    <XmlAttribute(), _
     DefaultValue(-1)> _
    Public Property InterfaceIndexNo() As Integer
      Get
        Return m_InterfaceIndexNo
      End Get
      Set(ByVal value As Integer)
        m_InterfaceIndexNo = value
      End Set
    End Property
    Private m_InterfaceIndexNo As Integer

    <XmlAttribute(), _
     DefaultValue(-1)> _
    Public Property ChannelNo() As Integer
      Get
        Return m_ChannelNo
      End Get
      Set(ByVal value As Integer)
        m_ChannelNo = value
      End Set
    End Property
    Private m_ChannelNo As Integer

    <XmlAttribute(), _
    DefaultValue(0)> _
    Public Property LinkNo() As Integer
      Get
        Return m_LinkNo
      End Get
      Set(ByVal value As Integer)
        m_LinkNo = value
      End Set
    End Property
    Private m_LinkNo As Integer

    <XmlAttribute(), DefaultValue(0)> _
    Public Property Level() As Integer
      Get
        Return m_Level
      End Get
      Set(ByVal value As Integer)
        m_Level = value
      End Set
    End Property
    Private m_Level As Integer

#End Region

#Region "Clone"
    Public Shadows Function Clone() As ControlInputEntity
      Return DirectCast(CloneableClone, ControlInputEntity)
    End Function
    Protected Function CloneableClone() As Object
      Dim Value As New ControlInputEntity
      Value.InputType = Me.InputType
      Value.ServerNo = Me.ServerNo
      Value.InterfaceIndexNo = Me.InterfaceIndexNo
      Value.ChannelNo = Me.ChannelNo
      Value.LinkNo = Me.LinkNo
      Value.Level = Me.Level
      Return Value
    End Function
    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function
#End Region ' Clone

#Region "IComparable"
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      ' TryCast turns a non-ControlInputEntity into Nothing, so any other type raises
      ' ArgumentNullException from the typed overload, not ArgumentException.
      Return Me.CompareTo(TryCast(obj, ControlInputEntity))
    End Function

    Public Function CompareTo(ByVal other As ControlInputEntity) As Integer Implements System.IComparable(Of ControlInputEntity).CompareTo
      If other Is Nothing Then
        Throw New ArgumentNullException("other")
      End If
      Dim ret As Integer = Me.InputType.CompareTo(other.InputType)
      If ret <> 0 Then
        Return ret
      End If
      ret = Me.ServerNo.CompareTo(other.ServerNo)
      If ret <> 0 Then
        Return ret
      End If
      ret = Me.InterfaceIndexNo.CompareTo(other.InterfaceIndexNo)
      If ret <> 0 Then
        Return ret
      End If
      ret = Me.ChannelNo.CompareTo(other.ChannelNo)
      If ret <> 0 Then
        Return ret
      End If
      ' Level takes no part in ordering. Two entities differing only in Level compare as 0, while
      ' Equals still tells them apart.
      Return Me.LinkNo.CompareTo(other.LinkNo)
    End Function
#End Region ' IComparable


#Region "IEquatable"
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      Return Me.Equals(TryCast(obj, ControlInputEntity))
    End Function

    Public Overloads Function Equals(ByVal other As ControlInputEntity) As Boolean Implements System.IEquatable(Of ControlInputEntity).Equals
      ' Nothing, or any other type arriving through the object overload, is unequal rather than an
      ' error.
      If other Is Nothing Then
        Return False
      End If
      ' The inner parentheses do not change the meaning; all six fields must match.
      Return _
          (Me.InputType.Equals(other.InputType)) AndAlso _
          (Me.ServerNo.Equals(other.ServerNo) AndAlso _
          Me.InterfaceIndexNo.Equals(other.InterfaceIndexNo) AndAlso _
          Me.ChannelNo.Equals(other.ChannelNo)) AndAlso _
          (LinkNo.Equals(other.LinkNo) AndAlso Level.Equals(other.Level))
    End Function

    Public Overrides Function GetHashCode() As Integer
      ' An XOR of the six hashes. An Integer hashes to its own value, so swapped values cancel:
      ' ServerNo 1 with InterfaceIndexNo 2 gives the same hash as ServerNo 2 with InterfaceIndexNo
      ' 1. Entities that are Equal always share a hash, because both methods use the same six
      ' fields.
      Return _
        Me.InputType.GetHashCode Xor _
        Me.ServerNo.GetHashCode Xor _
        Me.InterfaceIndexNo.GetHashCode Xor _
        Me.ChannelNo.GetHashCode Xor Me.LinkNo.GetHashCode Xor Me.Level.GetHashCode
    End Function


#End Region ' IEquatable

  End Class
End Namespace
