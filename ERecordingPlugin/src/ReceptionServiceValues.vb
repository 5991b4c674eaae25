' Holds the reception service's connection settings as strings, each starting with a built-in
' default so a value exists before anything is assigned.
Imports Utilities.OptionKeys

Public Class ReceptionServiceValues
    Inherits AKeys(Of ReceptionServiceValues)

    Private Const DefaultPortIfNull As String = "8735"

    ''' <summary>
    ''' Uses the same port as DefaultPortIfNull, but changing either one does not update the other.
    ''' </summary>
    Private _serviceAddress As String = "net.tcp://localhost:8735"

    Private _serverAddress As String = "127.0.0.1"

    ''' <summary>
    ''' Starts empty so the getter substitutes the fallback port on the first read.
    ''' </summary>
    Private _defaultPort As String = String.Empty
    Public Property DefaultPort() As String
        Get
            ' An empty or Nothing value becomes "8735" both here and in the setter, so the
            ' property never returns an empty value; for example, setting "" and then reading
            ' gives "8735".
            If String.IsNullOrEmpty(_defaultPort) Then
                _defaultPort = DefaultPortIfNull
            End If

            Return _defaultPort
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                _defaultPort = DefaultPortIfNull
            Else
                _defaultPort = value
            End If
        End Set
    End Property

    Public Property ServiceAddress() As String
        Get
            Return _serviceAddress
        End Get
        Set(ByVal value As String)
            _serviceAddress = value
        End Set
    End Property

    Public Property ServerAddress() As String
        Get
            Return _serverAddress
        End Get
        Set(ByVal value As String)
            _serverAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string with no parsing or range check here.
    ''' </summary>
    Private _defaultHeartbeatInterval As String = "2"
    Public Property DefaultHeartbeatInterval() As String
        Get
            Return _defaultHeartbeatInterval
        End Get
        Set(ByVal value As String)
            _defaultHeartbeatInterval = value
        End Set
    End Property

End Class
