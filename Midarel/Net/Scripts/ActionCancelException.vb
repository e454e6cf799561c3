' Script exception for a cancelled action; it passes the action straight to the ScriptException
' base constructor.
Namespace Net.Scripts

  ''' <summary>
  ''' 动作取消异常
  ''' </summary>
  Public Class ActionCancelException
    Inherits PSC.Framework.Net.Scripts.ScriptException

    Public Sub New(ByVal action As PSC.Framework.Net.Scripts.ActionEntity)
      MyBase.New(action)
    End Sub

  End Class

End Namespace
