' Event arguments that carry the network device and script action concerned, and inherit the
' Cancel flag from CancelEventArgs so a handler can stop that action. Device and action are set
' once through the constructor and exposed read-only.
Namespace Net.Scripts

  ''' <summary>
  ''' 动作取消事件参数
  ''' </summary>
  Public Class ActionCancelEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    Private _device As PSC.Framework.Net.INetDevice
    Private _action As PSC.Framework.Net.Scripts.ActionEntity

    Public ReadOnly Property Device() As PSC.Framework.Net.INetDevice
      Get
        Return _device
      End Get
    End Property

    Public ReadOnly Property Action() As PSC.Framework.Net.Scripts.ActionEntity
      Get
        Return _action
      End Get
    End Property

    Public Sub New(ByVal device As PSC.Framework.Net.INetDevice, ByVal action As PSC.Framework.Net.Scripts.ActionEntity, ByVal cancel As Boolean)
      ' The cancel argument becomes the initial value of the inherited Cancel flag.
      MyBase.New(cancel)

      _device = device
      _action = action
    End Sub

  End Class

End Namespace
