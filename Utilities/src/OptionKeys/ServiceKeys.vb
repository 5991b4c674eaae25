Namespace OptionKeys
''' <summary>
''' Option keys for the notification and eRecording server addresses and ports, and for connected
''' clients.
''' </summary>
Public Class ServiceKeys
    Inherits AKeys(Of ServiceKeys)


    ''' <summary>
    ''' Each property returns a fixed lowercase key name, not the address or port itself, so the
    ''' real value still has to be read from the options.
    ''' </summary>
    Public ReadOnly Property NotificationServerAddress() As String
        Get
            Return "notification_server_address"
        End Get
    End Property

    ''' <summary>
    ''' Returns the key as a string, not a port number, so any number parsing happens wherever the
    ''' stored value is read.
    ''' </summary>
    Public ReadOnly Property NotificationServerPort() As String
        Get
            Return "notification_server_port"
        End Get
    End Property

    Public ReadOnly Property ERecordingServerAddress() As String
        Get
            Return "erecording_server_address"
        End Get
    End Property

    Public ReadOnly Property ERecordingServerPort() As String
        Get
            Return "erecording_server_port"
        End Get
    End Property

    ''' <summary>
    ''' Only this name ends in Key, but like the others it returns just a key string.
    ''' </summary>
    Public ReadOnly Property ConnectedClientsKey() As String
        Get
            Return "connected_clients"
        End Get
    End Property
End Class
End Namespace
