''' <summary>
''' The SQL Server stand-in that test.sh starts; the program's own settings are pointed at it once,
''' with the site's resource folder on this machine.
''' </summary>
Public Module Database
    Private ReadOnly _lock As New Object
    Private _connected As Boolean

    Public ReadOnly Property ServerName As String
        Get
            Return If(Environment.GetEnvironmentVariable("STAND_IN_SQL_SERVER"), "127.0.0.1,14330")
        End Get
    End Property

    ''' <summary>The site's resource folder (page images, archives), beside the tests.</summary>
    Public ReadOnly Property ResourcePath As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Database).Assembly.Location), "resources")
        End Get
    End Property

    Public Sub Connect()
        SyncLock _lock
            If Not _connected Then
                ERecordingModule.Repository.CreateConnectionString(ServerName, "eRecording", "sa", "stand-in")
                IO.Directory.CreateDirectory(ResourcePath)
                Utilities.Repository.Options.ChangeOptionsValue(ResourcePath, "resource_path")
                _connected = True
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs a test's own statement (its site data) against the database the program is connected
    ''' to; the values are the parameters @p0, @p1, ... in order.
    ''' </summary>
    Public Function Execute(sql As String, ParamArray values() As Object) As Object
        Connect()
        Using connection As New System.Data.SqlClient.SqlConnection(ERecordingModule.Repository.ConnectionInfo)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                For index = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & index, If(values(index), DBNull.Value))
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
