Imports System.ServiceModel
Imports PluginView
Imports PrireVia
Imports Utilities.DataTypes
Imports Utilities.Networking
Imports Utilities.OptionKeys

''' <summary>
''' The eRecording plugin: it hosts the eRecording service (IERecordingPlugin) at the address in
''' the erecording_server_address and erecording_server_port options, and the reception service
''' (IReceptionService) at ReceptionServiceValues' address. It connects to the database that the
''' host's global settings ServerName and DatabaseName name.
''' </summary>
Public Class Plugin
    Implements IPluginView

    Public Event MessageToHost(message As String, data As Object) Implements IPluginView.MessageToHost
    Public Event GetProperty(propertyName As String, ByRef value As Object) Implements IPluginView.GetProperty
    Public Event SetProperty(propertyName As String, value As Object) Implements IPluginView.SetProperty

    Private _eRecordingHost As ServiceHost
    Private _receptionHost As ServiceHost
    Private _reception As ReceptionService

    Public Property CustomActions As New Dictionary(Of String, String) Implements IPluginView.CustomActions
    Public Property CustomProperties As New Dictionary(Of String, String) Implements IPluginView.CustomProperties

#Region "Lifecycle"

    Public Sub StartPlugin() Implements IPluginView.StartPlugin
        Connect()

        Dim keys = AKeys(Of ERecordingServiceKeys).Instance
        Dim address = New ServerEndpointMapper(keys).ConfigureTCPAddress(Utilities.Repository.Options.GetValueFromOptions(keys.ServerAddressKey))
        _eRecordingHost = OpenHost(New ERecordingService(Me), GetType(IERecordingPlugin), address)

        _reception = New ReceptionService()
        _receptionHost = OpenHost(_reception, GetType(IReceptionService), AKeys(Of ReceptionServiceValues).Instance.ServiceAddress)
    End Sub

    Public Sub StopPlugin() Implements IPluginView.StopPlugin
        For Each host In {_eRecordingHost, _receptionHost}
            If host IsNot Nothing Then
                Try
                    host.Close()
                Catch ex As Exception
                    host.Abort()
                End Try
            End If
        Next
        _eRecordingHost = Nothing
        _receptionHost = Nothing
    End Sub

    Public Function IsRunning() As Boolean Implements IPluginView.IsRunning
        Return _eRecordingHost IsNot Nothing AndAlso _eRecordingHost.State = CommunicationState.Opened AndAlso
               _receptionHost IsNot Nothing AndAlso _receptionHost.State = CommunicationState.Opened
    End Function

    Public Sub GlobalSettingsChanged() Implements IPluginView.GlobalSettingsChanged
        Connect()
    End Sub

#End Region

#Region "Messages and actions"

    ''' <summary>
    ''' Messages from the host's other plugins concern this plugin only when they are addressed to
    ''' its registered servers, which the reception service already reaches; nothing else is done.
    ''' </summary>
    Public Sub MessageToPlugin(message As String, data As Object) Implements IPluginView.MessageToPlugin
    End Sub

    Public Function PerformCustomAction(actionName As String) As String Implements IPluginView.PerformCustomAction
        Return String.Format("The eRecording plugin has no action {0}.", actionName)
    End Function

    ''' <summary>
    ''' Sends an eRecording notification to the registered servers and, as a notification message,
    ''' to the host.
    ''' </summary>
    Friend Sub Notify(message As String, data As Object)
        Dim notification = New BroadcastFactory().CreateXmlNotification(message, NotifyType.eRecording, data).ToString()
        If _reception IsNot Nothing Then _reception.Notify(notification)
        RaiseEvent MessageToHost(NotificationKeys.Notification, notification)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Points ERecordingModule (and Utilities' options) at the database that the host's global settings name.
    ''' </summary>
    Private Sub Connect()
        Dim serverName As Object = Nothing
        Dim databaseName As Object = Nothing
        RaiseEvent GetProperty("ServerName", serverName)
        RaiseEvent GetProperty("DatabaseName", databaseName)
        ERecordingModule.Repository.CreateConnectionString(CStr(serverName), CStr(databaseName))
    End Sub

    Private Shared Function OpenHost(service As Object, contract As Type, address As String) As ServiceHost
        Dim host As New ServiceHost(service, New Uri(address))
        host.AddServiceEndpoint(contract, ServiceBindings.DiscoverHostBinding(host), String.Empty)
        host.Open()
        Return host
    End Function

#End Region

End Class
