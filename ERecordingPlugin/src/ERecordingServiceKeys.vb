Imports Utilities.Contracts
Imports Utilities.OptionKeys

''' <summary>
''' The option keys of the eRecording service's address and port, for ServerEndpointMapper.
''' </summary>
Public Class ERecordingServiceKeys
    Inherits AKeys(Of ERecordingServiceKeys)
    Implements IServiceKeys

    Private _storeAddressWhenChanged As Boolean = True

    Public ReadOnly Property ServerAddressKey As String Implements IServiceKeys.ServerAddressKey
        Get
            Return AKeys(Of ServiceKeys).Instance.ERecordingServerAddress
        End Get
    End Property

    Public ReadOnly Property ServerPortKey As String Implements IServiceKeys.ServerPortKey
        Get
            Return AKeys(Of ServiceKeys).Instance.ERecordingServerPort
        End Get
    End Property

    ''' <summary>
    ''' Used when the options hold no port; the reception service has 8735 and the notification
    ''' service 8737.
    ''' </summary>
    Public ReadOnly Property DefaultPort As String Implements IServiceKeys.DefaultPort
        Get
            Return "8736"
        End Get
    End Property

    Public ReadOnly Property DefaultHeartbeatInterval As String Implements IServiceKeys.DefaultHeartbeatInterval
        Get
            Return AKeys(Of ReceptionServiceValues).Instance.DefaultHeartbeatInterval
        End Get
    End Property

    Public Property StoreAddressWhenChanged As Boolean Implements IServiceKeys.StoreAddressWhenChanged
        Get
            Return _storeAddressWhenChanged
        End Get
        Set(value As Boolean)
            _storeAddressWhenChanged = value
        End Set
    End Property

End Class
