' Carries one INotification to event handlers in a public, writable field.
Imports Utilities

Public Class NotificationEventArgs
    Inherits EventArgs

    Public Notification As INotification
End Class
