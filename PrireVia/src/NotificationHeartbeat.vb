' Raises HeartbeatReady on a repeating System.Timers.Timer, and DefaultMessage supplies a
' ready-made heartbeat notification of type BroadcastHeartbeat. The timer is created stopped, so
' no event fires until BeginInterval is called; StopInterval pauses it and Dispose stops and
' releases it. With no synchronizing object set, Elapsed, and so HeartbeatReady, runs on a
' thread-pool thread.
Imports System.Timers
Imports Utilities
Imports Utilities.DataTypes

Public Class NotificationHeartbeat : Implements IDisposable
    Private _heartbeatTimer As Timer
    Private _heartbeatTimeSpan As TimeSpan
    Private _defaultMessage As INotification
    Private _disposedValue As Boolean

    Public Event HeartbeatReady As EventHandler

    ''' <summary>
    ''' The timer raises HeartbeatReady every reoccurrence; it starts with BeginInterval.
    ''' </summary>
    Public Sub New(ByVal reoccurrence As TimeSpan)
        ReoccurrenceTime = reoccurrence
        DefaultMessage = getMessage()
        ' The interval is in milliseconds, so a 30-second TimeSpan gives 30000; AutoReset defaults
        ' to True, so the timer repeats, and a zero or negative span makes the constructor throw
        ' ArgumentException.
        _heartbeatTimer = New Timer(reoccurrence.TotalMilliseconds)
        ' Subscribers receive this object as sender with empty arguments, never the timer itself.
        AddHandler _heartbeatTimer.Elapsed, Sub(sender, e) RaiseEvent HeartbeatReady(Me, EventArgs.Empty)
    End Sub

    Public Property ReoccurrenceTime() As TimeSpan
        Get
            Return _heartbeatTimeSpan
        End Get
        Private Set(ByVal value As TimeSpan)
            _heartbeatTimeSpan = value
        End Set
    End Property

    Public Property DefaultMessage() As INotification
        Get
            Return _defaultMessage
        End Get
        Set(ByVal value As INotification)
            _defaultMessage = value
        End Set
    End Property


    Public Sub BeginInterval()
        If _heartbeatTimer IsNot Nothing Then _
            _heartbeatTimer.Start()
    End Sub

    ''' <summary>
    ''' Stopping before changing Interval restarts the countdown with the new period;
    ''' ReoccurrenceTime keeps the constructor's value and does not reflect the change.
    ''' </summary>
    Public Sub BeginInterval(ByVal time As TimeSpan)
        If _heartbeatTimer IsNot Nothing Then
            _heartbeatTimer.Stop()
            _heartbeatTimer.Interval = time.TotalMilliseconds
            _heartbeatTimer.Start()
        End If
    End Sub

    Public Sub StopInterval()
        _heartbeatTimer.Stop()
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Function getMessage() As INotification
        Dim heartbeat As New BroadcastNotification
        With heartbeat
            ' Data is an empty string, so ToXml writes an empty data element for this heartbeat.
            .Message = "BrateNo Server Notification sent a heartbeat ping "
            .Type = NotifyType.BroadcastHeartbeat
            .Data = String.Empty
        End With

        Return heartbeat
    End Function

    ''' <summary>
    ''' The flag is set on every call, so the timer is released only if the first call passes
    ''' disposing as True, as the public Dispose does.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then
                _heartbeatTimer.Stop()
                _heartbeatTimer.Dispose()
            End If
        End If
        Me._disposedValue = True
    End Sub

End Class
