Imports PluginView

Public Class ServiceFactory
    Public Const NotificationPluginName As String = "Notification Plugin"
    Public Const ERecordingPluginName As String = "eRecording Plugin"

    ''' <summary>
    ''' Every call returns a new plugin instance, never a cached one; the eRecording factory does
    ''' the same.
    ''' </summary>
    Public Shared Function GetNotificationPlugin() As PluginView.IPluginView

        Dim plugin = New NotificationPlugin.Plugin()
        Return plugin

    End Function

    Public Shared Function GetERecordingPlugin() As PluginView.IPluginView

        Dim plugin = New ERecordingPlugin.Plugin()
        Return plugin

    End Function

End Class
