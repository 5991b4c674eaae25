' Hosts the eRecording plugin in a window whose XAML supplies MyPluginList, MyPluginDetails and
' SetupButton. LoadPlugins loads and starts the plugin through the PluginHost and binds a single
' Plugin item to both controls. Selecting an item shows it in the details control. Action clicks
' run the plugin's custom action on a BackgroundWorker between the Working and DoneWorking
' animations. Property edits are written straight to the host, and closing the window unloads the
' plugin.
Imports DocuProPlugin
Imports System.ComponentModel
Imports System.Windows
Imports PluginView
Imports System.Windows.Media.Animation

Partial Public Class eRecordingManager
    Inherits Window

#Region " Constructors "

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so the named XAML controls exist. _host and
    ''' _currentPlugin are set only when host is not Nothing, yet LoadPlugins and the handlers use
    ''' both.
    ''' </summary>
    Public Sub New(ByVal host As PluginHost)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If host IsNot Nothing Then
            _host = host
            _currentPlugin = ServiceFactory.GetERecordingPlugin()
        End If
    End Sub

#End Region

#Region " Fields "

    Private WithEvents _actionWorker As New BackgroundWorker

    Private _host As PluginHost
    Private _currentPlugin As IPluginView

#End Region

#Region " Methods "

    Public Sub LoadPlugins()

        ' Load
        _host.LoadPlugin(_currentPlugin)
        _host.StartPlugin(_currentPlugin)

        ' Get Details
        Dim plugins As New List(Of Plugin)

        Dim key As String = String.Empty
        Dim plug As New Plugin

        ' An already selected Plugin is reused and updated in place, and its Key is kept to
        ' reselect it after rebinding.
        If MyPluginList.MyList.SelectedItem IsNot Nothing Then
            Try
                plug = CType(MyPluginList.MyList.SelectedItem, Plugin)
                key = plug.Key
            Catch ex As Exception

            End Try
        End If

        plug.Name = "eRecording Plugin"
        ' The status reflects IsRunning right after StartPlugin, shown as the enum name, for
        ' example "Running".
        plug.Status = If(_currentPlugin.IsRunning, PluginStatusEnum.Running.ToString, PluginStatusEnum.Stopped.ToString)
        plug.Version = getAddInVersion(_currentPlugin)


        ' Load Properties
        For Each element As KeyValuePair(Of String, String) In _currentPlugin.CustomProperties
            Dim plugProp As New PluginProperty With {.Key = element.Key, .Name = element.Value}
            ' Only the key and display name come from the plugin; the current value is fetched
            ' from the host by that key.
            _host.GetProperty(element.Key, plugProp.Value)
            plug.Properties.Add(plugProp)
        Next

        ' Load Actions
        For Each element As KeyValuePair(Of String, String) In _currentPlugin.CustomActions
            plug.Actions.Add(New PluginAction With {.Key = element.Key, .Name = element.Value})
        Next

        plugins.Add(plug)

        ' Setup DataContext for Binding
        MyPluginList.DataContext = Nothing
        MyPluginList.DataContext = plugins
        MyPluginDetails.DataContext = plug

        ' Keep Selection Saved
        Try

            ' Reselection compares Key values, so it works even though the bound list was
            ' replaced, and stops at the first match.
            If key <> "" Then
                For Each myItem In MyPluginList.MyList.Items
                    If CType(myItem, Plugin).Key = key Then
                        MyPluginList.MyList.SelectedItem = myItem
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' Unlike the rest of this method, a failure while restoring the selection is rethrown
            ' to the caller.
            Throw
        End Try


    End Sub

#End Region

#Region " Control Event Handlers "

#Region " Plugin "

    Private Sub MyPluginList_SelectedItemChanged(ByVal plugin As Plugin) Handles MyPluginList.SelectedItemChanged
        MyPluginDetails.DataContext = plugin
    End Sub

    Private Sub MyPluginDetails_ActionClicked(ByVal pluginKey As String, ByVal actionKey As String) Handles MyPluginDetails.ActionClicked
        ' This will be link back to the method in the service that calls the proper one.
        ' A click while an earlier action is still running is ignored.
        If _actionWorker.IsBusy Then Return
        ShowWorking()

        ' The two keys travel as e.Argument and are unpacked in DoWork on the worker thread.
        _actionWorker.RunWorkerAsync(New KeyValuePair(Of String, String)(pluginKey, actionKey))
    End Sub

    Private Sub MyPluginDetails_PropertyChanged(ByVal propertyKey As String, ByVal value As String) Handles MyPluginDetails.PropertyChanged
        _host.SetProperty(propertyKey, value)
    End Sub

    Private Sub MyPluginDetails_StartPluginRequested(ByVal pluginKey As String) Handles MyPluginDetails.StartPluginRequested

    End Sub

    Private Sub MyPluginDetails_StopPluginRequested(ByVal pluginKey As String) Handles MyPluginDetails.StopPluginRequested
        _host.StopPlugin(_currentPlugin)
    End Sub

#End Region

#Region " Window "

    Private Sub eRecordingManager_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        _host.UnloadPlugin(_currentPlugin)
    End Sub

    Private Sub PluginManager_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub

#End Region

#End Region

#Region " Screen Animations "

    ' Animations...
    Public Sub FadeIn()
        Dim ani As Storyboard = CType(FindResource("FadeIn"), Storyboard)
        ani.Begin()
    End Sub
    Public Sub ShowWorking()
        Dim ani As Storyboard = CType(FindResource("Working"), Storyboard)
        ani.Begin()
    End Sub
    Public Sub DoneWorking()
        Dim ani As Storyboard = CType(FindResource("DoneWorking"), Storyboard)
        ani.Begin()
    End Sub

#End Region

#Region " Button Handlers "

    Private Sub SetupButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles SetupButton.Click
    End Sub

    Private Sub _actionWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _actionWorker.DoWork
        Dim work As KeyValuePair(Of String, String) = CType(e.Argument, KeyValuePair(Of String, String))
        Dim pluginKey As String = work.Key
        Dim actionKey As String = work.Value

        ' The plugin is found by its concrete type rather than by position. If no such plugin is
        ' loaded, no action runs but the result is still set.
        Dim plugin As IPluginView = _host.Plugins.Find(Function(p) TypeOf p Is ERecordingPlugin.Plugin)

        If plugin IsNot Nothing Then
            plugin.PerformCustomAction(actionKey)
        End If

        e.Result = "Done"

    End Sub

    Private Sub _actionWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _actionWorker.RunWorkerCompleted
        DoneWorking()
        ' Nothing is shown on success. An exception thrown in DoWork arrives here as e.Error, on
        ' the UI thread that started the worker.
        If e.Error IsNot Nothing Then MessageBox.Show(e.Error.Message)
    End Sub

#End Region

#Region " Helpers "

    ''' <summary>
    ''' AddInAttribute.Version is a string read as a number up to its second dot, so "2.1" and
    ''' "2.1.0.0" give 2.1.
    ''' </summary>
    Private Function getAddInVersion(ByVal plugin As IPluginView) As Decimal
        ' True includes inherited attributes. The first AddInAttribute decides the version, and a
        ' type without one gives 0.
        Dim attributes() As Object = plugin.GetType.GetCustomAttributes(True)
        For Each attribute As Object In attributes
            If TypeOf attribute Is Global.System.AddIn.AddInAttribute Then
                Return CDec(Val(attribute.Version))
            End If
        Next
        Return 0
    End Function

    Private Function LoadAssembly()
        Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom("C:\Program Files\ZENRATOR\Document Pro Server\Pipeline\AddIns\ERecordingPlugin.Plugin\ERecordingPlugin.dll")
        Dim typ As Type = assem.GetType("ERecordingPlugin.Plugin")
        Dim met As Reflection.MethodInfo = typ.GetMethod("StartPlugin")
        Dim lol As Object = Activator.CreateInstance(typ)
        met.Invoke(lol, Nothing)

        Return lol
    End Function

#End Region

End Class
