' Tracks loaded plugin views, subscribes to their events and relays traffic for them. A message a
' plugin raises is rebroadcast to every loaded plugin, and property reads and writes go to one
' machine-wide registry key as strings. Loading only wires a plugin up, and starting and stopping
' are separate calls. Plugin exceptions are caught so that one failing plugin does not halt the
' host.
Imports PluginView

Public Class PluginHost
    Private _plugins As New List(Of IPluginView)

    Private WithEvents _updateWorker As New Timers.Timer
    Private _startTime As Date

    ''' <summary>
    ''' Records the start time and runs the update timer every 60 minutes, which is 3,600,000 ms.
    ''' </summary>
    Public Sub StartHost()
        _startTime = Now()
        _updateWorker.Interval = TimeSpan.FromMinutes(60).TotalMilliseconds
        _updateWorker.Start()
    End Sub

    Public ReadOnly Property Plugins As List(Of IPluginView)
        Get
            Return _plugins
        End Get
    End Property

    ''' <summary>
    ''' Returns False on any exception; the plugin is not started here, so StartPlugin must be
    ''' called afterwards.
    ''' </summary>
    Public Function LoadPlugin(ByVal plugin As IPluginView) As Boolean
        Try
            With plugin
                'Add the plugin to our list
                _plugins.Add(plugin)

                'Set up our event bindings
                AddHandler .MessageToHost, AddressOf MessageReceived
                AddHandler .GetProperty, AddressOf GetProperty
                AddHandler .SetProperty, AddressOf SetProperty


            End With
            Return True
        Catch ex As Exception
            Return False

        End Try
    End Function

    Public Function UnloadPlugin(ByVal plugin As IPluginView) As Boolean
        Try
            With plugin
                'remove our event bindings
                RemoveHandler .MessageToHost, AddressOf MessageReceived
                RemoveHandler .GetProperty, AddressOf GetProperty
                RemoveHandler .SetProperty, AddressOf SetProperty
                'Notify the plugin of the unload
                .StopPlugin()
            End With
            ' Reached only if StopPlugin did not throw; otherwise False is returned with handlers
            ' already detached and the plugin still listed.
            _plugins.Remove(plugin)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function StartPlugin(ByVal plugin As IPluginView) As Boolean
        Try
            plugin.StartPlugin()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function StopPlugin(ByVal plugin As IPluginView) As Boolean
        Try
            plugin.StopPlugin()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub MessageReceived(ByVal message As String, data As Object)
        ' Every loaded plugin receives the message, including the sender; an exception in one is
        ' ignored so the rest still get it.
        For Each plugin In _plugins
            Try
                plugin.MessageToPlugin(message, data)
            Catch ex As Exception

            End Try

        Next
    End Sub

    Public Sub GetProperty(ByVal propertyName As String, ByRef value As Object)
        'Lookup the value from our registry here.
        Dim regvalue As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\ZENRATOR\DocuProServer", propertyName, "")
        ' Appending a blank converts whatever GetValue returns, including Nothing, into a String.
        value = regvalue & ""
    End Sub

    Public Sub SetProperty(ByVal propertyName As String, ByVal value As Object)
        ' Concatenation turns Nothing or any value into its string form, so the registry entry is
        ' written as a string.
        Dim regvalue As String = value & ""
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\ZENRATOR\DocuProServer", propertyName, regvalue)
    End Sub

    Public Function GetPlugin(ByVal pluginKey As String) As Plugin
        For Each plugin In _plugins
            ' Treats each loaded view as a Plugin and compares Key; the first match is returned,
            ' and Nothing if none matches.
            If CType(plugin, Plugin).Key = pluginKey Then
                Return plugin
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a fresh map of setting key to display label on each call.
    ''' </summary>
    Public Function GlobalProperties() As Dictionary(Of String, String)
        Dim custom_properties As New Dictionary(Of String, String)

        custom_properties.Add("CustomerKey", "Customer Key")
        custom_properties.Add("ServerName", "SQL Server")
        custom_properties.Add("DatabaseName", "Database Name")
        custom_properties.Add("EnableLogging", "Enable Logging")

        Return custom_properties
    End Function

    Public Sub NotifyOfGlobalPropertyChange()
        For Each plugin In _plugins
            ' Only running plugins are notified, and an exception from any one is ignored.
            If plugin.IsRunning Then
                Try
                    plugin.GlobalSettingsChanged()
                Catch ex As Exception

                End Try

            End If
        Next
    End Sub

End Class
