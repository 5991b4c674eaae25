' Factory for the two plugin views; each call returns a new plugin instance typed as IPluginView.
Imports PluginView

Public Class ServiceFactory
    Public Const NotificationPluginName As String = "Notification Plugin"
    Public Const ERecordingPluginName As String = "eRecording Plugin"

    ''' <summary>
    ''' Nothing is cached, so every call constructs a separate Plugin.
    ''' </summary>
    Public Shared Function GetNotificationPlugin() As PluginView.IPluginView

        Return New NotificationPlugin.Plugin()

    End Function

    Public Shared Function GetERecordingPlugin() As PluginView.IPluginView

        Return New ERecordingPlugin.Plugin()

    End Function

End Class
