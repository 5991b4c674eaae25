''' <summary>
''' Contains static constants that identify the notification keys
''' </summary>
Public Module NotificationKeys
    ''' <summary>
    ''' Notification symbol/key
    ''' </summary>
    Public Const Notification As String = "Notification"

End Module
