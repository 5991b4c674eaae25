Imports System.ServiceModel

Namespace DataTypes

    ''' <summary>
    ''' The kinds of notification; each has its own container (PrireVia's MessageContainer). Values
    ''' start at 1, so 0 means a notification whose type is not yet set.
    ''' </summary>
    Public Enum NotifyType
        Broadcast = 1
        BroadcastAddress = 2
        BroadcastHeartbeat = 3
        Documents = 4
        eRecording = 5
        Licensing = 6
    End Enum

    ''' <summary>
    ''' A message sent to the notification clients, with its type and any data.
    ''' </summary>
    Public Interface INotification
        Property Message() As String
        Property Data() As Object
        Property Type() As NotifyType
    End Interface

    ''' <summary>
    ''' A client registered for notifications, kept by the address it listens on.
    ''' </summary>
    Public Interface INotificationClient
        Property EndpointAddress() As EndpointAddress
        Property MachineName() As String
    End Interface

    Public Class NotificationClient
        Implements INotificationClient

        Public Property EndpointAddress As EndpointAddress Implements INotificationClient.EndpointAddress
        Public Property MachineName As String Implements INotificationClient.MachineName
    End Class

End Namespace
