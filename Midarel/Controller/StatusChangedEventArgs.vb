Imports PSC.Framework.Net

Namespace Controller

    ''' <summary>
    ''' 状態変更イベントのデータ
    ''' </summary>
    Public Class StatusChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Kept as a plain Integer with no range check, so any value the caller passes, including
        ''' zero or a negative number, reaches the handlers unchanged.
        ''' </summary>
        Private ReadOnly _eventType As Integer
        Private ReadOnly _device As INetDevice
        Private ReadOnly _exception As Exception

        ''' <param name="eventType">The caller's own event code (the program's EventType values).</param>
        Public Sub New(ByVal eventType As Integer, ByVal device As INetDevice, ByVal exception As Exception)
            ' Nothing is checked: a Nothing device or exception is stored as is, and
            ' AbstractCommandController.OnStatusChanged builds one instance per call that may be
            ' delivered later through BeginInvoke.
            Me._eventType = eventType
            Me._device = device
            Me._exception = exception
        End Sub

        ''' <summary>イベント種別</summary>
        Public ReadOnly Property EventType() As Integer
            Get
                Return Me._eventType
            End Get
        End Property

        ''' <summary>対象の機器</summary>
        Public ReadOnly Property Device() As INetDevice
            Get
                Return Me._device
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
    ''' 状態変更イベントを処理するメソッド
    ''' </summary>
    Public Delegate Sub StatusChangedEventHandler(ByVal sender As Object, ByVal e As StatusChangedEventArgs)

End Namespace
