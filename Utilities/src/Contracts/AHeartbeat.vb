Namespace Contracts
''' <summary>
''' This class never creates HeartbeatTimer. A derived class must assign it, or the BeginInterval
''' methods do nothing.
''' </summary>
Public Class AHeartbeat


    Implements IDisposable

    Public Event HeartbeatReady As EventHandler

    ''' <summary>
    ''' This reads the HeartbeatTimeSpan field. BeginInterval(time) changes only the timer, not this
    ''' value.
    ''' </summary>
    Public Property ReoccurrenceTime As TimeSpan
        Get
            Return Me.HeartbeatTimeSpan
        End Get
        Private Set(value As TimeSpan)
            Me.HeartbeatTimeSpan = value
        End Set
    End Property

    Protected HeartbeatTimer As Timers.Timer
    Protected HeartbeatTimeSpan As TimeSpan

    ''' <summary>
    ''' Starts the Heartbeat Interval
    ''' </summary>
    Public Overridable Sub BeginInterval()
        If Me.HeartbeatTimer IsNot Nothing Then
            Me.HeartbeatTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Starts a Heartbeat Interval with an updated interval
    ''' </summary>
    ''' <param name="time"></param>
    ''' <remarks></remarks>
    Public Overridable Sub BeginInterval(ByVal time As TimeSpan)
        If Me.HeartbeatTimer IsNot Nothing Then
            ' Timer.Interval is in milliseconds. For example, a TimeSpan of 1.5 minutes gives
            ' 90000. Stopping first restarts the count under the new interval.
            Me.HeartbeatTimer.Stop()
            Me.HeartbeatTimer.Interval = time.TotalMilliseconds
            Me.HeartbeatTimer.Start()
        End If
    End Sub

    Public Overridable Sub StopInterval()
        If Me.HeartbeatTimer IsNot Nothing Then Me.HeartbeatTimer.Stop()
    End Sub

    Private disposedValue As Boolean

    '' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        'DO Not change this code.  Put cleanup code in Dispose(disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub


End Class
End Namespace
