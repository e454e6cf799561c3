Namespace Controller

    ''' <summary>
    ''' 処理状態変更イベントのデータ
    ''' </summary>
    Public Class ProcessStateChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The three fields are ReadOnly and set only in the three-argument constructor, so a
        ''' handler that runs later through SynchronizingObject.BeginInvoke sees exactly the values
        ''' given when the instance was built.
        ''' </summary>
        Private ReadOnly _state As ProcessState
        Private ReadOnly _message As String
        Private ReadOnly _exception As Exception

        Public Sub New(ByVal state As ProcessState, ByVal message As String)
            ' This is the overload AbstractInvoker.OnProcessStateChange uses; it passes Nothing
            ' on, so the Exception property of such an instance returns Nothing.
            Me.New(state, message, Nothing)
        End Sub

        ''' <summary>
        ''' The message is empty; the exception tells what happened.
        ''' </summary>
        Public Sub New(ByVal state As ProcessState, ByVal exception As Exception)
            ' String.Empty rather than Nothing is stored, so handlers can read Message without a
            ' null check when this overload was used.
            Me.New(state, String.Empty, exception)
        End Sub

        Public Sub New(ByVal state As ProcessState, ByVal message As String, ByVal exception As Exception)
            Me._state = state
            ' Stored as given, with no check: a Nothing message passed to either message overload
            ' stays Nothing.
            Me._message = message
            Me._exception = exception
        End Sub

        ''' <summary>処理状態</summary>
        Public ReadOnly Property State() As ProcessState
            Get
                Return Me._state
            End Get
        End Property

        ''' <summary>メッセージ</summary>
        Public ReadOnly Property Message() As String
            Get
                Return Me._message
            End Get
        End Property

        ''' <summary>発生した例外 (Nothing when none)</summary>
        Public ReadOnly Property Exception() As Exception
            Get
                Return Me._exception
            End Get
        End Property

    End Class

    ''' <summary>
    ''' 処理状態変更イベントを処理するメソッド
    ''' </summary>
    Public Delegate Sub ProcessStateChangedEventHandler(ByVal sender As Object, ByVal e As ProcessStateChangedEventArgs)

End Namespace
