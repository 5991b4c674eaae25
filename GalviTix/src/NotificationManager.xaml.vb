' Hosts one notification plugin in a window through a PluginHost. The constructor takes the plugin
' from ServiceFactory, and LoadPlugins loads and starts it, then binds a one-item list built from
' its properties, actions, status and version. Events from the details panel go to the host:
' property edits are stored directly, stop requests stop the plugin, and action clicks run on a
' background worker while the Working animation plays. Closing the window unloads the plugin.
' Build the window with a host and call LoadPlugins before any panel event fires, since those
' handlers use _host and _currentPlugin without checking for Nothing.
Imports DocuProPlugin
Imports System.AddIn
Imports System.ComponentModel
Imports System.Windows.Media.Animation


Partial Public Class NotificationManager
    Inherits System.Windows.Window

    ''' <summary>
    ''' Runs custom actions off the UI thread. Its completion handler ends the Working animation and
    ''' reports any error.
    ''' </summary>
    Private WithEvents _actionWorker As New BackgroundWorker()
    Private _host As PluginHost
    Private _currentPlugin As PluginView.IPluginView

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal host As PluginHost)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Only a non-null host sets both fields. Otherwise they stay Nothing and every host-facing
        ' member below fails when called.
        If Not host Is Nothing Then
            _host = host
            _currentPlugin = ServiceFactory.GetNotificationPlugin()
        End If

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub LoadPlugins()
        Dim plugs As New List(Of Plugin)
        _host.LoadPlugin(_currentPlugin)
        _host.StartPlugin(_currentPlugin)

        'Grab the selected item so we can set it back after the list is rebound
        Dim selectedKey As String = String.Empty
        ' If nothing is selected, selectedKey stays empty and the selection restore further down
        ' is skipped.
        Dim selectedItem As New Plugin()
        Try
            If Not MyPluginList.MyList.SelectedItem Is Nothing Then
                selectedItem = DirectCast(MyPluginList.MyList.SelectedItem, Plugin)
                selectedKey = selectedItem.Key
            End If
        Catch ex As Exception

        End Try

        Dim p As New Plugin()
        p.Name = "Notification Plugin"
        ' Status is kept as the enum member's name text, such as "Running", not as the enum value.
        p.Status = If(_currentPlugin.IsRunning(), PluginStatusEnum.Running.ToString(), PluginStatusEnum.Stopped.ToString())
        p.Version = getAddInVersion(_currentPlugin)
        For Each prop As KeyValuePair(Of String, String) In _currentPlugin.CustomProperties
            Dim pp As New PluginProperty() With {.Key = prop.Key, .Name = prop.Value}
            ' The host is asked for each custom property by its key, while the plugin supplies the
            ' display name.
            _host.GetProperty(prop.Key, pp.Value)
            p.Properties.Add(pp)
        Next
        For Each act As KeyValuePair(Of String, String) In _currentPlugin.CustomActions
            p.Actions.Add(New PluginAction() With {.Key = act.Key, .Name = act.Value})
        Next


        plugs.Add(p)
        ' Resetting to Nothing before assigning the new list makes the list control drop its old
        ' items and selection. That is why the selected key was saved beforehand.
        MyPluginList.DataContext = Nothing
        MyPluginList.DataContext = plugs

        MyPluginDetails.DataContext = p

        Try
            ' The first item whose Key matches is reselected, and Exit Try leaves both the loop
            ' and the block. Cast failures are swallowed, like the read above.
            If selectedKey <> "" Then
                For Each li As Object In MyPluginList.MyList.Items
                    If DirectCast(li, Plugin).Key = selectedKey Then
                        MyPluginList.MyList.SelectedItem = li
                        Exit Try
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyPluginList_SelectedItemChanged(ByVal plugin As DocuProPlugin.Plugin) Handles MyPluginList.SelectedItemChanged
        MyPluginDetails.DataContext = plugin
    End Sub

    Private Sub MyPluginDetails_ActionClicked(ByVal pluginKey As String, ByVal actionKey As String) Handles MyPluginDetails.ActionClicked
        ShowWorking()
        ' The pair carries the plugin key and the action key, and DoWork uses only the action key.
        ' RunWorkerAsync throws InvalidOperationException if the previous action is still running.
        _actionWorker.RunWorkerAsync(New KeyValuePair(Of String, String)(pluginKey, actionKey))
    End Sub


    Private Sub MyPluginDetails_PropertyChanged(ByVal propertyKey As String, ByVal value As String) Handles MyPluginDetails.PropertyChanged
        _host.SetProperty(propertyKey, value)
    End Sub


    Private Sub MyPluginDetails_StartPluginRequested(ByVal pluginKey As String) Handles MyPluginDetails.StartPluginRequested

    End Sub

    Private Sub MyPluginDetails_StopPluginRequested(ByVal pluginKey As String) Handles MyPluginDetails.StopPluginRequested
        ' pluginKey is ignored here, and the single managed plugin is stopped.
        _host.StopPlugin(_currentPlugin)
    End Sub

    Private Sub NotificationManager_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        _host.UnloadPlugin(_currentPlugin)
    End Sub

    Private Sub PluginManager_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub

#Region "Animations"

    Public Sub FadeIn()
        Dim s As Storyboard = DirectCast(Me.FindResource("FadeIn"), Storyboard)
        s.Begin()
    End Sub

    Public Sub ShowWorking()
        Dim s As Storyboard = DirectCast(Me.FindResource("Working"), Storyboard)
        s.Begin()
    End Sub

    Public Sub DoneWorking()
        Dim s As Storyboard = DirectCast(Me.FindResource("DoneWorking"), Storyboard)
        s.Begin()

    End Sub

#End Region

    Private Sub SetupButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles SetupButton.Click

    End Sub

    Private Sub _actionWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _actionWorker.DoWork
        Dim parms As KeyValuePair(Of String, String) = DirectCast(e.Argument, KeyValuePair(Of String, String))
        Dim pluginKey As String = parms.Key
        Dim action As String = parms.Value
        ' The action goes to whichever loaded plugin is a NotificationPlugin.Plugin, found in the
        ' host's list rather than taken from _currentPlugin. If none is found, nothing runs, yet
        ' Result is still "Done".
        Dim p As PluginView.IPluginView = _host.Plugins.Find(Function(pv) TypeOf pv Is NotificationPlugin.Plugin)

        If Not p Is Nothing Then
            p.PerformCustomAction(action)
        End If
        e.Result = "Done"
    End Sub

    Private Sub _actionWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _actionWorker.RunWorkerCompleted
        DoneWorking()
        ' An exception thrown in DoWork arrives here as e.Error. The animation is ended first in
        ' both cases.
        If e.Error IsNot Nothing Then MessageBox.Show(e.Error.Message)
    End Sub


    ''' <summary>
    ''' Reads the version as a number up to its second dot. Returns 0 when the add-in type carries
    ''' no AddInAttribute.
    ''' </summary>
    Private Function getAddInVersion(ByVal plugin As PluginView.IPluginView) As Decimal
        For Each attrib In plugin.GetType.GetCustomAttributes(True)
            If TypeOf attrib Is AddInAttribute Then
                ' Val stops at the first character that cannot extend a number, so a version of
                ' "1.2.3" yields 1.2.
                Return CDec(Val(attrib.Version))
            End If
        Next

        Return 0
    End Function

#Region "Reflection stuff for loading the ERecordingPlugin.Plugin"

    Private Function LoadAssembly() As Object
        ' Loads the assembly from a fixed path and creates ERecordingPlugin.Plugin with its
        ' parameterless constructor. It then calls StartPlugin with no arguments and returns the
        ' instance. A missing file, type or method throws.
        Dim myDllAssembly As Reflection.Assembly = Reflection.Assembly.LoadFrom("C:\Program Files\ZENRATOR\Document Pro Server\Pipeline\AddIns\ERecordingPlugin.Plugin\ERecordingPlugin.dll")
        Dim myDllAssemblyType As System.Type = myDllAssembly.GetType("ERecordingPlugin.Plugin")
        Dim myDllAssemblyMethod As System.Reflection.MethodInfo = myDllAssemblyType.GetMethod("StartPlugin")
        Dim myDllAssemblyInstance As Object = Activator.CreateInstance(myDllAssemblyType)
        myDllAssemblyMethod.Invoke(myDllAssemblyInstance, Nothing)
        Return myDllAssemblyInstance
    End Function

#End Region


End Class
