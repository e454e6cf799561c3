Imports System.ComponentModel
Imports Midarel.Attribute
Imports Midarel.Controller
Imports PSC.Framework.Net.Scripts

''' <summary>
''' The invoker that runs the script's named steps, and the controller's status events.
''' </summary>
Public Class ControllerTests

    ''' <summary>
    ''' The private methods are reached only through their Invoke identifiers, so the tests can
    ''' check the lookup is not by method name.
    ''' </summary>
    Private Class TestInvoker
        Inherits AbstractInvoker

        Public ReadOnly Calls As New List(Of Object())

        <Invoke("record")>
        Private Sub Record(ByVal args As Object())
            Calls.Add(args)
            ' Raising a state change from inside the handler checks that ProcessStateChanged
            ' reaches subscribers while Invoke is running.
            OnProcessStateChange(ProcessState.Running, "recorded")
        End Sub

        <Invoke("fail")>
        Private Sub Fail(ByVal args As Object())
            ' Assert.Throws checks the exact type, so this ScriptException must reach the caller
            ' unwrapped.
            Throw New ScriptException(New ActionEntity())
        End Sub
    End Class

    Private Class TestController
        Inherits AbstractCommandController

        ''' <summary>
        ''' Exposes the protected OnStatusChanged so the test can raise StatusChanged with an event
        ''' type of its choosing.
        ''' </summary>
        Public Sub Report(ByVal eventType As Integer)
            OnStatusChanged(eventType, Nothing, Nothing)
        End Sub
    End Class

    ''' <summary>Records BeginInvoke calls instead of running them.</summary>
    Private Class RecordingSynchronizer
        Implements ISynchronizeInvoke

        Public ReadOnly Posted As New List(Of Object())

        ''' <summary>
        ''' Always True, so the controller is expected to post through BeginInvoke rather than raise
        ''' the event directly.
        ''' </summary>
        Public ReadOnly Property InvokeRequired As Boolean Implements ISynchronizeInvoke.InvokeRequired
            Get
                Return True
            End Get
        End Property

        Public Function BeginInvoke(method As [Delegate], args() As Object) As IAsyncResult Implements ISynchronizeInvoke.BeginInvoke
            ' Only the args are kept and the delegate never runs, so handlers on the controller
            ' see nothing sent this way.
            Posted.Add(args)
            Return Nothing
        End Function

        Public Function EndInvoke(result As IAsyncResult) As Object Implements ISynchronizeInvoke.EndInvoke
            Return Nothing
        End Function

        Public Function Invoke(method As [Delegate], args() As Object) As Object Implements ISynchronizeInvoke.Invoke
            Return method.DynamicInvoke(args)
        End Function
    End Class

    <Fact>
    Public Sub InvokeCallsTheMethodMarkedWithTheIdentifier()
        Dim invoker As New TestInvoker()
        Dim states As New List(Of String)
        AddHandler invoker.ProcessStateChanged, Sub(sender, e) states.Add(e.State.ToString() & " " & e.Message)
        invoker.Load()
        Dim args As Object() = {"server", 1}

        invoker.Invoke("record", args)

        ' Same, not Equal, shows the handler got the very array passed to Invoke.
        Assert.Same(args, invoker.Calls.Single())
        Assert.Equal(New String() {"Running recorded"}, states.ToArray())
    End Sub

    <Fact>
    Public Sub InvokeThrowsTheHandlersExceptionAndRejectsUnknownIdentifiers()
        Dim invoker As New TestInvoker()
        invoker.Load()

        Assert.Throws(Of ScriptException)(Sub() invoker.Invoke("fail", New Object() {}))
        ' "Record" is the method's name and differs from its identifier "record" only by case.
        ' Rejecting it shows that neither method names nor case-insensitive matches are accepted.
        Assert.Throws(Of MissingMethodException)(Sub() invoker.Invoke("Record", New Object() {}))
    End Sub

    <Fact>
    Public Sub StatusChangedGoesThroughTheSynchronizingObject()
        Dim controller As New TestController()
        Dim direct As New List(Of Integer)
        AddHandler controller.StatusChanged, Sub(sender, e) direct.Add(e.EventType)

        ' Before a synchronizing object is set, Report(3) reaches the handler directly.
        controller.Report(3)
        Dim synchronizer As New RecordingSynchronizer()
        controller.SynchronizingObject = synchronizer
        ' After the synchronizer is set, Report(4) is only posted, so the direct list keeps just
        ' 3.
        controller.Report(4)

        Assert.Equal(New Integer() {3}, direct.ToArray())
        ' The posted args are expected as (sender, event args), so index 1 holds the
        ' StatusChangedEventArgs with type 4.
        Assert.Equal(4, DirectCast(synchronizer.Posted.Single()(1), StatusChangedEventArgs).EventType)
    End Sub

End Class
