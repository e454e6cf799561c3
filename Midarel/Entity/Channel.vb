' Describes one channel by name, I/O function, signal logic, general signal, pulse constant and
' serial number. Every property except Name is written as an XML attribute. The constructors set
' the defaults that the DefaultValue attributes declare, and Clone copies all six properties into
' a new Channel.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity
  Public Class Channel
    Implements ICloneable

    Private _name As String = String.Empty

    Private _ioFunction As IOFunctions = IOFunctions.None

    ''' <summary>
    ''' The default constructor sets this to Positive, matching its DefaultValue, so XmlSerializer
    ''' omits the attribute for that value and a freshly read object keeps Positive.
    ''' </summary>
    Private _signalLogic As SignalLogics

    Private _pulseConstants As Double

    Private _serialNo As Integer

    ''' <summary>
    ''' Set to Negative by every constructor, matching its DefaultValue attribute, so an omitted
    ''' attribute reads back as Negative.
    ''' </summary>
    Private _GeneralSignal As SignalLogics

    ''' <summary>
    ''' XmlIgnore keeps the name out of serialized XML; it survives only in memory and through
    ''' Clone.
    ''' </summary>
    <XmlIgnore()> _
   Public Property Name() As String
      Get
        Return _name
      End Get
      Set(ByVal value As String)
        _name = value
      End Set
    End Property

    ' IOファンクション
    <DefaultValue(IOFunctions.None), XmlAttribute()> _
    Public Property IOFunction() As IOFunctions
      Get
        Return _ioFunction
      End Get
      Set(ByVal value As IOFunctions)
        _ioFunction = value
      End Set
    End Property

    ' 信号ロジック
    <DefaultValue(SignalLogics.Positive), XmlAttribute()> _
   Public Property SignalLogic() As SignalLogics
      Get
        Return _signalLogic
      End Get
      Set(ByVal value As SignalLogics)
        _signalLogic = value
      End Set
    End Property


    ' 信号ロジック
    <DefaultValue(SignalLogics.Negative), XmlAttribute()> _
   Public Property GeneralSignal() As SignalLogics
      Get
        Return _GeneralSignal
      End Get
      Set(ByVal value As SignalLogics)
        _GeneralSignal = value
      End Set
    End Property


    ' パルス定数
    <XmlAttribute(), DefaultValue(0)> _
   Public Property PulseConstants() As Double
      Get
        Return _pulseConstants
      End Get
      Set(ByVal value As Double)
        _pulseConstants = value
      End Set
    End Property

    <XmlAttribute(), DefaultValue(0)> _
    Public Property SerialNo As Integer
      Get
        Return _serialNo
      End Get
      Set(ByVal value As Integer)
        _serialNo = value
      End Set
    End Property

    ''' <summary>
    ''' The parameterless constructor, which XmlSerializer needs, chains to the logic overload with
    ''' Positive.
    ''' </summary>
    Public Sub New()
      MyClass.New(SignalLogics.Positive)
    End Sub

    ''' <summary>
    ''' Only the signal logic is chosen by the caller; the general signal, pulse constant and serial
    ''' number always start at Negative, 0 and 0.
    ''' </summary>
    Public Sub New(ByVal logic As SignalLogics)
      ' Pulse Interfaces only.
      Me._signalLogic = logic
      GeneralSignal = SignalLogics.Negative
      Me._pulseConstants = 0
      Me._serialNo = 0
    End Sub

    Public Shadows Function Clone() As Channel
      Return DirectCast(CloneableClone, Channel)
    End Function

    ''' <summary>
    ''' Shared body for the typed Clone and the ICloneable implementation below.
    ''' </summary>
    Protected Function CloneableClone() As Object
      Dim ret As New Channel
      With ret
        .Name = _name
        .IOFunction = _ioFunction
        .SignalLogic = _signalLogic
        .GeneralSignal = GeneralSignal
        .PulseConstants = _pulseConstants
        .SerialNo = _serialNo
      End With
      Return ret
    End Function

    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function
  End Class
End Namespace
