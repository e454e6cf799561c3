Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Midarel.Attribute
Imports PSC.Framework.Net
Imports PSC.Framework.Net.Scripts

Namespace Controller

    ''' <summary>
    ''' 遅延呼出しの基底クラス
    ''' </summary>
    ''' <remarks>
    ''' A derived class marks its handlers with InvokeAttribute; each takes the script's argument
    ''' list, e.g. <c>&lt;Invoke("download_setting")&gt; Private Sub X(ByVal args As Object())</c>.
    ''' Load collects them, Invoke calls the one a script action names by its Identifier.
    ''' </remarks>
    Public MustInherit Class AbstractInvoker

#Region "フィールド"

        ''' <summary>
        ''' Identifier → handler, filled by Load.
        ''' </summary>
        Private ReadOnly _methods As New Dictionary(Of String, MethodInfo)
        Private _synchronizingObject As ISynchronizeInvoke

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' イベントを発生させるスレッドのオブジェクト (a form); Nothing raises them on the calling thread.
        ''' </summary>
        Public Property SynchronizingObject() As ISynchronizeInvoke
            Get
                Return Me._synchronizingObject
            End Get
            Set(ByVal value As ISynchronizeInvoke)
                Me._synchronizingObject = value
            End Set
        End Property

#End Region

#Region "イベント"

        ''' <summary>
        ''' 状態が変化したときに発生します。
        ''' </summary>
        Public Event StatusChanged As StatusChangedEventHandler

        ''' <summary>
        ''' 処理状態が変化したときに発生します。
        ''' </summary>
        Public Event ProcessStateChanged As ProcessStateChangedEventHandler

        ''' <summary>
        ''' 処理を実行したときに発生します。
        ''' </summary>
        Public Event ActionExecution As ActionExecutionEventHandler

#End Region

#Region "メソッド"

        ''' <summary>
        ''' Collects the methods of the derived classes that carry InvokeAttribute, public or not.
        ''' When two share an identifier, the one of the most derived class (then the first found)
        ''' is kept.
        ''' </summary>
        Public Sub Load()
            Me._methods.Clear()
            Dim type As Type = Me.GetType()
            Do Until type Is GetType(AbstractInvoker)
                For Each method As MethodInfo In type.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    Dim invoke As InvokeAttribute = DirectCast(System.Attribute.GetCustomAttribute(method, GetType(InvokeAttribute)), InvokeAttribute)
                    If invoke IsNot Nothing AndAlso Not Me._methods.ContainsKey(invoke.Identifier) Then
                        Me._methods.Add(invoke.Identifier, method)
                    End If
                Next
                type = type.BaseType
            Loop
        End Sub

        ''' <summary>
        ''' Calls the handler whose identifier matches (case-sensitive) with args as its one
        ''' argument. An unknown identifier throws MissingMethodException; an exception of the
        ''' handler is thrown on as it is.
        ''' </summary>
        ''' <param name="identifier">InvokeAttribute.Identifier</param>
        ''' <param name="args">the script's arguments</param>
        Public Sub Invoke(ByVal identifier As String, ByVal args As Object())
            Dim method As MethodInfo = Nothing
            If Not Me._methods.TryGetValue(identifier, method) Then
                Throw New MissingMethodException(Me.GetType().FullName, identifier)
            End If
            Try
                method.Invoke(Me, New Object() {args})
            Catch ex As TargetInvocationException
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        End Sub

        ''' <summary>
        ''' ProcessStateChanged イベントを発生させます; through SynchronizingObject.BeginInvoke when it is set.
        ''' </summary>
        ''' <param name="state">処理状態</param>
        ''' <param name="message">メッセージ</param>
        Protected Sub OnProcessStateChange(ByVal state As ProcessState, ByVal message As String)
            Dim e As New ProcessStateChangedEventArgs(state, message)
            If Me._synchronizingObject IsNot Nothing AndAlso ProcessStateChangedEvent IsNot Nothing Then
                Me._synchronizingObject.BeginInvoke(ProcessStateChangedEvent, New Object() {Me, e})
            Else
                RaiseEvent ProcessStateChanged(Me, e)
            End If
        End Sub

        ''' <summary>
        ''' ActionExecution イベントを発生させます; through SynchronizingObject.Invoke (waiting for
        ''' the handler) when it is set.
        ''' </summary>
        ''' <param name="device">対象の機器</param>
        ''' <param name="action">実行した処理</param>
        ''' <param name="exception">発生した例外</param>
        Protected Sub OnActionExecution(ByVal device As INetDevice, ByVal action As ActionEntity, ByVal exception As Exception)
            Dim e As New ActionExecutionEventArgs(device, action, exception)
            If Me._synchronizingObject IsNot Nothing AndAlso ActionExecutionEvent IsNot Nothing Then
                Me._synchronizingObject.Invoke(ActionExecutionEvent, New Object() {Me, e})
            Else
                RaiseEvent ActionExecution(Me, e)
            End If
        End Sub

#End Region

    End Class

End Namespace
