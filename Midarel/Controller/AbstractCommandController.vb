Imports System.ComponentModel
Imports PSC.Framework.Net
Imports PSC.Framework.Net.Scripts

Namespace Controller

    ''' <summary>
    ''' コマンド制御の基底クラス
    ''' </summary>
    ''' <remarks>
    ''' A derived controller runs a script operation on a worker thread. The handler fields are
    ''' protected so that it can hand the subscribers on to the invoker and the command manager it
    ''' creates; they then raise their events on the same handlers.
    ''' </remarks>
    Public MustInherit Class AbstractCommandController

#Region "フィールド"

        ''' <summary>StatusChanged の購読者</summary>
        Protected _statusChanged As StatusChangedEventHandler

        ''' <summary>ProgressChanged の購読者</summary>
        Protected _progressChanged As ProgressChangedEventHandler

        ''' <summary>ActionExecution の購読者</summary>
        Protected _actionExecution As ActionExecutionEventHandler

        Private _synchronizingObject As ISynchronizeInvoke
        Private _messages As Dictionary(Of String, String)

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

        ''' <summary>
        ''' スクリプトで使用するメッセージ (key: the action's Progress, value: the text shown)
        ''' </summary>
        Public Property Messages() As Dictionary(Of String, String)
            Get
                Return Me._messages
            End Get
            Set(ByVal value As Dictionary(Of String, String))
                Me._messages = value
            End Set
        End Property

#End Region

#Region "イベント"

        ''' <summary>
        ''' 状態が変化したときに発生します。
        ''' </summary>
        Public Custom Event StatusChanged As StatusChangedEventHandler
            AddHandler(ByVal value As StatusChangedEventHandler)
                Me._statusChanged = DirectCast([Delegate].Combine(Me._statusChanged, value), StatusChangedEventHandler)
            End AddHandler
            RemoveHandler(ByVal value As StatusChangedEventHandler)
                Me._statusChanged = DirectCast([Delegate].Remove(Me._statusChanged, value), StatusChangedEventHandler)
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As StatusChangedEventArgs)
                If Me._statusChanged Is Nothing Then
                ElseIf Me._synchronizingObject Is Nothing Then
                    Me._statusChanged.Invoke(sender, e)
                Else
                    Me._synchronizingObject.BeginInvoke(Me._statusChanged, New Object() {sender, e})
                End If
            End RaiseEvent
        End Event

        ''' <summary>
        ''' 進捗率が変化したときに発生します (raised by the command manager the derived class creates).
        ''' </summary>
        Public Custom Event ProgressChanged As ProgressChangedEventHandler
            AddHandler(ByVal value As ProgressChangedEventHandler)
                Me._progressChanged = DirectCast([Delegate].Combine(Me._progressChanged, value), ProgressChangedEventHandler)
            End AddHandler
            RemoveHandler(ByVal value As ProgressChangedEventHandler)
                Me._progressChanged = DirectCast([Delegate].Remove(Me._progressChanged, value), ProgressChangedEventHandler)
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
                If Me._progressChanged IsNot Nothing Then
                    Me._progressChanged.Invoke(sender, e)
                End If
            End RaiseEvent
        End Event

        ''' <summary>
        ''' スクリプトを実行したときに発生します (raised by the invoker and command manager the derived class creates).
        ''' </summary>
        Public Custom Event ActionExecution As ActionExecutionEventHandler
            AddHandler(ByVal value As ActionExecutionEventHandler)
                Me._actionExecution = DirectCast([Delegate].Combine(Me._actionExecution, value), ActionExecutionEventHandler)
            End AddHandler
            RemoveHandler(ByVal value As ActionExecutionEventHandler)
                Me._actionExecution = DirectCast([Delegate].Remove(Me._actionExecution, value), ActionExecutionEventHandler)
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As ActionExecutionEventArgs)
                If Me._actionExecution IsNot Nothing Then
                    Me._actionExecution.Invoke(sender, e)
                End If
            End RaiseEvent
        End Event

#End Region

#Region "メソッド"

        ''' <summary>
        ''' StatusChanged イベントを発生させます; through SynchronizingObject.BeginInvoke when it is set.
        ''' </summary>
        ''' <param name="eventType">イベント種別</param>
        ''' <param name="device">対象の機器</param>
        ''' <param name="exception">発生した例外</param>
        Protected Sub OnStatusChanged(ByVal eventType As Integer, ByVal device As INetDevice, ByVal exception As Exception)
            RaiseEvent StatusChanged(Me, New StatusChangedEventArgs(eventType, device, exception))
        End Sub

#End Region

    End Class

End Namespace
