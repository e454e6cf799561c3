' Holds two RelayInterface arrays, one for I/O interfaces and one for pulse interfaces. The
' constructor sizes both arrays and picks their signal logic from the system type. I/O interfaces
' are numbered from 1. Clone rebuilds both arrays element by element, keeping the source's
' lengths.
Imports System.Xml.Serialization
Imports Midarel.Entity
Namespace Entity
  ''' <summary> セント1が持つB.I.O情報</summary>
  ''' <remarks></remarks>
  Public Class ControllerBuildInSetting
    Implements ICloneable

    ' B.I.O　インターフェース一覧配列
    Public Property IOInterface() As RelayInterface()
      Get
        Return Me._ioInterface
      End Get
      Set(ByVal value As RelayInterface())
        Me._ioInterface = value
      End Set
    End Property
    Private _ioInterface() As RelayInterface

    ' パルスインターフェース一覧配列
    Public Property PulseInterface() As RelayInterface()
      Get
        Return Me._pulseInterface
      End Get
      Set(ByVal value As RelayInterface())
        Me._pulseInterface = value
      End Set
    End Property
    Private _pulseInterface As RelayInterface()

    ' B.I.Oのカウント
    Private _pulseCount As Integer = 0

    ' コンストラクタ
    Public Sub New()
      ' TouchScreen is not listed in either named case, so the default constructor falls to Case
      ' Else: two I/O and two pulse interfaces, all with Negative logic.
      Me.New(SystemTypes.TouchScreen)
    End Sub
    Public Sub New(ByVal type As SystemTypes)
      Dim Logic As SignalLogics = SignalLogics.Positive
      Select Case type
        Case SystemTypes.TouchScreen0Series, SystemTypes.TouchScreen1Series
          ' VB array bounds are upper indexes, so the touch screen series get 3 I/O and 31 pulse
          ' interfaces.
          Me._ioInterface = New RelayInterface(2) {}
          Me._pulseInterface = New RelayInterface(30) {}
        Case SystemTypes.Compliant, _
            SystemTypes.Compliant0Series, _
            SystemTypes.Compliant1Series, _
            SystemTypes.Seemas
          ' Two of each, keeping Positive logic.
          Me._ioInterface = New RelayInterface(1) {}
          Me._pulseInterface = New RelayInterface(1) {}
        Case Else
          Me._ioInterface = New RelayInterface(1) {}
          Me._pulseInterface = New RelayInterface(1) {}
          Logic = SignalLogics.Negative
      End Select

      ' IO　点名Noを初期化
      Dim i As Integer
      For i = 0 To Me._ioInterface.Length - 1
        ' Every I/O interface gets InterfaceNo i+1, so the numbers run 1, 2, 3 for a touch screen
        ' series.
        Me._ioInterface(i) = New RelayInterface(2, Logic)
        Me._ioInterface(i).InterfaceNo = i + 1
      Next i

      ' Pulse I/Fを初期化
      For i = 0 To Me._pulseInterface.Length - 1
        ' Pulse interfaces get no InterfaceNo here.
        Me._pulseInterface(i) = New RelayInterface(8, Logic)
      Next i

    End Sub

#Region " Clone "
    Public Function Clone() As ControllerBuildInSetting
      Return DirectCast(CloneableClone(), ControllerBuildInSetting)
    End Function
    Public Function CloneableClone() As Object
      ' Value starts with the default constructor's two-element arrays, but both are replaced
      ' below with arrays sized from this instance, so the clone keeps the source lengths whatever
      ' the source type was.
      Dim Value As New ControllerBuildInSetting
      Dim i As Integer
      With Value
        ' An upper bound of Length-1 gives the same length; a zero-length source yields an empty
        ' array.
        .IOInterface = New RelayInterface(Me._ioInterface.Length - 1) {}
        For i = 0 To Me._ioInterface.Length - 1
          .IOInterface(i) = Me._ioInterface(i).Clone
        Next
        .PulseInterface = New RelayInterface(Me._pulseInterface.Length - 1) {}
        For i = 0 To Me._pulseInterface.Length - 1
          .PulseInterface(i) = Me._pulseInterface(i).Clone
        Next
      End With

      Return Value
    End Function

    Private Function IClonable_Clone() As Object Implements System.ICloneable.Clone
      Return CloneableClone()
    End Function
#End Region ' Clone

  End Class
End Namespace
