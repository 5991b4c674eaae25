' Contract for service setting keys and defaults, given as four read-only strings plus one
' writable flag, StoreAddressWhenChanged.
Namespace Contracts

    Public Interface IServiceKeys
        ReadOnly Property ServerAddressKey() As String
        ReadOnly Property ServerPortKey() As String
        ReadOnly Property DefaultPort() As String
        ReadOnly Property DefaultHeartbeatInterval() As String
        Property StoreAddressWhenChanged() As Boolean
    End Interface

End Namespace
