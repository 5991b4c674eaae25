Imports DocuProPlugin
Imports PluginView
Imports System.Windows.Controls
Imports System.Windows

Partial Public Class HostPage
    ''' <summary>
    ''' One host per page; both manager windows and the global bar read and write this same
    ''' instance.
    ''' </summary>
    Private host As New PluginHost
    Private _notificationIsStarted As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Every click opens a new manager window; earlier windows stay open and share the same host.
    ''' </summary>
    Private Sub startNotificationPlugin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles startNotificationPlugin.Click
        ' to start a plugin
        Dim view = New NotificationManager(host)
        view.LoadPlugins()
        view.Show()
    End Sub

    Private Sub startERecordingPlugin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles startERecordingPlugin.Click
        ' to start a plugin
        Dim view = New eRecordingManager(host)
        view.LoadPlugins()
        view.Show()
    End Sub

    Private Sub MyGlobalBar_PropertyChanged(ByVal propertyKey As String, ByVal value As String) Handles MyGlobalBar.PropertyChanged
        ' Edits in the bar are written straight to the shared host, one key at a time.
        host.SetProperty(propertyKey, value)
    End Sub

    Private Sub MyGlobalBar_UpdatePluginsRequested() Handles MyGlobalBar.UpdatePluginsRequested
        Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Setup_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' Loaded can fire more than once; each time the grid is rebuilt from current host values.
        MyGlobalBar.PropGrid.ItemsSource = GetGlobalProps()
    End Sub

#Region "Global Properties"

    Private Function GetGlobalProps() As List(Of PluginProperty)

        Dim result As New List(Of PluginProperty)()

        ' get the global properties from the host
        'and add a NEW property for each one that
        'we can attach to the the global property page
        'so we don't step on the host's global properties
        For Each kvp In host.GlobalProperties
            Dim prop As New PluginProperty With {.Key = kvp.Key, .Name = kvp.Value}
            host.GetProperty(kvp.Key, prop.Value)
            result.Add(prop)
        Next

        Return result

    End Function

#End Region

    Private Sub BackButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles BackButton.Click
        If NavigationService IsNot Nothing AndAlso NavigationService.CanGoBack Then NavigationService.GoBack()
    End Sub
End Class
