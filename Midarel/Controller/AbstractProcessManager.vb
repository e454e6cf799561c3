Imports PSC.Framework.Net
Imports PSC.Framework.Net.Scripts

Namespace Controller

    ''' <summary>
    ''' プロセス管理の基底クラス
    ''' </summary>
    ''' <remarks>
    ''' Carries out the script actions of service Process. The command manager disposes of it when
    ''' the script ends, whether it succeeded or not.
    ''' </remarks>
    Public MustInherit Class AbstractProcessManager
        Implements IDisposable

        ''' <summary>
        ''' Runs one action. args holds what the script gathered so far (args(0) is the device).
        ''' An exception marks the action as failed.
        ''' </summary>
        Public MustOverride Sub Execute(ByVal device As INetDevice, ByVal action As ActionEntity, ByVal args As List(Of Object))

        ''' <summary>
        ''' Ends the processes this manager started.
        ''' </summary>
        Public MustOverride Sub Dispose() Implements IDisposable.Dispose

    End Class

End Namespace
