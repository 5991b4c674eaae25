''' <summary>
''' The SQL Server stand-in that test.sh starts; the program's own settings are pointed at it once.
''' </summary>
Public Module Database
    Private ReadOnly _lock As New Object
    Private _connected As Boolean

    Public ReadOnly Property ServerName As String
        Get
            Return If(Environment.GetEnvironmentVariable("STAND_IN_SQL_SERVER"), "127.0.0.1,14330")
        End Get
    End Property

    Public Sub Connect()
        SyncLock _lock
            If Not _connected Then
                ERecordingModule.Repository.CreateConnectionString(ServerName, "eRecording", "sa", "stand-in")
                _connected = True
            End If
        End SyncLock
    End Sub
End Module
