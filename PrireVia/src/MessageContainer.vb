Imports Utilities
Imports Utilities.DataTypes

Public Class MessageContainer

    ''' <summary>
    ''' Returns a new notification object whose class matches the requested type; types not listed
    ''' below get a broadcast container.
    ''' </summary>
    Public Shared Function GetContainer(ByVal type As NotifyType) As INotification
        Dim container As INotification = Nothing

        Select Case type
            ' Broadcast and BroadcastAddress both use the broadcast container, with Type telling
            ' them apart.
            Case NotifyType.Broadcast, NotifyType.BroadcastAddress
                container = New BroadcastNotification
            Case NotifyType.Documents
                container = New DocumentNotification
            Case NotifyType.eRecording
                container = New ERecordingNotification
            Case NotifyType.Licensing
                container = New LicensingNotification
            Case Else
                container = New BroadcastNotification
                container.Type = NotifyType.Broadcast
        End Select

        ' Every path ends here, so the returned container's Type is always the requested value.
        container.Type = type
        Return container

    End Function


End Class
