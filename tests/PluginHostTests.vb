Imports DocuProPlugin
Imports PluginView
Imports Xunit

''' <summary>
''' The host as GalviTix's HostPage drives it, with a minimal plugin of the test's own.
''' </summary>
Public Class PluginHostTests

    ''' <summary>
    ''' Stands in for a real plugin. It records every message the host hands it in Received, can be
    ''' set to throw on delivery with FailOnMessage, and has Say, Read and Write so a test can raise
    ''' its three events as the plugin would.
    ''' </summary>
    Private Class TestPlugin
        Implements IPluginView

        Public Event MessageToHost(message As String, data As Object) Implements IPluginView.MessageToHost
        ''' <summary>
        ''' Value is ByRef, so whatever the host's handler assigns is what Read returns. Read starts
        ''' it at Nothing, so an unhandled event returns Nothing.
        ''' </summary>
        Public Event GetProperty(propertyName As String, ByRef value As Object) Implements IPluginView.GetProperty
        Public Event SetProperty(propertyName As String, value As Object) Implements IPluginView.SetProperty

        Public Property CustomActions As New Dictionary(Of String, String) Implements IPluginView.CustomActions
        Public Property CustomProperties As New Dictionary(Of String, String) Implements IPluginView.CustomProperties

        ''' <summary>
        ''' Message names are kept in arrival order, and the tests compare the list to an array.
        ''' </summary>
        Public Received As New List(Of String)
        Public Running As Boolean
        Public FailOnMessage As Boolean

        Public Sub MessageToPlugin(message As String, data As Object) Implements IPluginView.MessageToPlugin
            ' Throwing before recording leaves a failing plugin's Received empty. The host is then
            ' expected to keep delivering to the plugins after it.
            If FailOnMessage Then Throw New InvalidOperationException("plugin fault")
            Received.Add(message)
        End Sub

        Public Function PerformCustomAction(actionName As String) As String Implements IPluginView.PerformCustomAction
            Return actionName
        End Function

        Public Sub StartPlugin() Implements IPluginView.StartPlugin
            Running = True
        End Sub

        Public Sub StopPlugin() Implements IPluginView.StopPlugin
            Running = False
        End Sub

        ''' <summary>
        ''' Nothing in these tests relies on this notification.
        ''' </summary>
        Public Sub GlobalSettingsChanged() Implements IPluginView.GlobalSettingsChanged
        End Sub

        Public Function IsRunning() As Boolean Implements IPluginView.IsRunning
            Return Running
        End Function

        Public Sub Say(message As String)
            RaiseEvent MessageToHost(message, Nothing)
        End Sub

        Public Function Read(name As String) As Object
            Dim value As Object = Nothing
            RaiseEvent GetProperty(name, value)
            Return value
        End Function

        Public Sub Write(name As String, value As Object)
            RaiseEvent SetProperty(name, value)
        End Sub
    End Class

    ''' <summary>
    ''' Start and stop through the host toggle Running on the plugin. Unloading a running plugin
    ''' must both stop it and remove it from host.Plugins.
    ''' </summary>
    <Fact>
    Public Sub LifecycleAndUnloadDetachesThePlugin()
        Dim host As New PluginHost()
        Dim plugin As New TestPlugin()
        Dim other As New TestPlugin()

        Assert.True(host.LoadPlugin(plugin))
        ' The second plugin serves as a witness: anything the host still relays from the first
        ' plugin would show up in its Received.
        host.LoadPlugin(other)
        Assert.True(host.StartPlugin(plugin))
        Assert.True(plugin.IsRunning())
        Assert.True(host.StopPlugin(plugin))
        Assert.False(plugin.IsRunning())

        ' The plugin is started again so that UnloadPlugin itself has to stop it.
        host.StartPlugin(plugin)
        Assert.True(host.UnloadPlugin(plugin))
        Assert.False(plugin.IsRunning())
        Assert.DoesNotContain(plugin, host.Plugins)

        ' An unloaded plugin's messages no longer reach the host.
        plugin.Say("after unload")
        ' An empty list shows the host removed its handler for the unloaded plugin's
        ' MessageToHost.
        Assert.Empty(other.Received)
    End Sub

    ''' <summary>
    ''' The relay goes to every loaded plugin, the sender included. One plugin throwing must not
    ''' stop delivery to those loaded after it.
    ''' </summary>
    <Fact>
    Public Sub MessageToHostReachesEveryPluginPastAFailingOne()
        Dim host As New PluginHost()
        Dim sender As New TestPlugin()
        Dim failing As New TestPlugin With {.FailOnMessage = True}
        Dim last As New TestPlugin()
        host.LoadPlugin(sender)
        host.LoadPlugin(failing)
        host.LoadPlugin(last)

        sender.Say("package submitted")

        ' The sender gets its own message back, so the host does not skip the plugin that raised
        ' it.
        Assert.Equal({"package submitted"}, sender.Received)
        Assert.Equal({"package submitted"}, last.Received)
    End Sub

    ''' <summary>
    ''' SetProperty and GetProperty are answered by the host from the machine registry rather than
    ''' from memory.
    ''' </summary>
    <Fact>
    Public Sub PropertiesAreKeptInTheRegistry()
        Dim host As New PluginHost()
        Dim plugin As New TestPlugin()
        host.LoadPlugin(plugin)

        plugin.Write("ServerName", "127.0.0.1,14330")
        Assert.Equal("127.0.0.1,14330", plugin.Read("ServerName"))
        ' Reading the hive directly proves the value was persisted, not only cached by the host.
        ' The test needs rights to write under HKEY_LOCAL_MACHINE.
        Assert.Equal("127.0.0.1,14330", My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\ZENRATOR\DocuProServer", "ServerName", Nothing))

        ' Nothing is stored as empty text, and an unknown name reads as empty text.
        plugin.Write("EnableLogging", Nothing)
        Assert.Equal("", plugin.Read("EnableLogging"))
        ' The GUID suffix gives each run a name that cannot have been stored before.
        Assert.Equal("", plugin.Read("NoSuchSetting" & Guid.NewGuid().ToString("N")))
    End Sub

End Class
