' Manages one eRecording plugin through a PluginHost. LoadPlugins loads and starts the plugin,
' builds a single Plugin item with its status, version, properties and actions, and binds it to an
' attached PluginList. Derived windows supply the list and details controls through
' AttachPluginList and AttachPluginDetails, and the WithEvents fields then route the controls'
' events to the handlers here. Action clicks run on a BackgroundWorker, with a working animation
' shown until it completes. Property edits go straight to the host, and closing the window unloads
' the plugin.
Imports DocuProPlugin
Imports System.ComponentModel
Imports System.Windows
Imports PluginView
Imports System.Windows.Media.Animation

Public Class APluginViewManager
    Inherits Window

#Region " Fields "

    ''' <summary>
    ''' Runs plugin actions off the UI thread, one at a time. The IsBusy check in the click handler
    ''' is what keeps a second action from starting.
    ''' </summary>
    Private WithEvents _actionWorker As New BackgroundWorker

    Private _host As PluginHost
    Private _currentPlugin As IPluginView

    Private WithEvents _pluginList As PluginList
    Private WithEvents _pluginDetails As PluginDetails

#End Region

#Region " Constructors "

    Public Sub New()

    End Sub

    ''' <summary>
    ''' LoadPlugins, the handlers and Closing all use _host and _currentPlugin, and only this
    ''' constructor sets them, and only when host is not Nothing.
    ''' </summary>
    Public Sub New(ByVal host As PluginHost)
        If host IsNot Nothing Then
            _host = host
            _currentPlugin = ServiceFactory.GetERecordingPlugin()
        End If
    End Sub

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

        ' When the list already has a selection, that same Plugin object is updated in place and
        ' its key is remembered. If the cast fails, plug stays a fresh Plugin and key stays empty.
        If _pluginList IsNot Nothing Then
            If _pluginList.MyList.SelectedItem IsNot Nothing Then
                Try
                    plug = CType(_pluginList.MyList.SelectedItem, Plugin)
                    key = plug.Key
                Catch ex As Exception

                End Try
            End If
        End If

        plug.Name = "eRecording Plugin"
        ' The status is read after StartPlugin, so it reports whether the start actually left the
        ' plugin running.
        plug.Status = If(_currentPlugin.IsRunning, PluginStatusEnum.Running.ToString, PluginStatusEnum.Stopped.ToString)
        plug.Version = getAddInVersion(_currentPlugin)


        ' Load Properties
        For Each element As KeyValuePair(Of String, String) In _currentPlugin.CustomProperties
            Dim plugProp As New PluginProperty With {.Key = element.Key, .Name = element.Value}
            ' The plugin supplies only each property's key and display name; the current value is
            ' fetched from the host by that key.
            _host.GetProperty(element.Key, plugProp.Value)
            plug.Properties.Add(plugProp)
        Next

        ' Load Actions
        For Each element As KeyValuePair(Of String, String) In _currentPlugin.CustomActions
            plug.Actions.Add(New PluginAction With {.Key = element.Key, .Name = element.Value})
        Next

        plugins.Add(plug)

        ' Setup DataContext for Binding
        If _pluginList IsNot Nothing Then
            ' Clearing the context before assigning the new list makes the control drop its old
            ' items and selection, which is why the selected key was saved above and is restored
            ' below.
            _pluginList.DataContext = Nothing
            _pluginList.DataContext = plugins
        End If

        ' Keep Selection Saved
        Try

            ' Selection is restored by matching Key rather than by object identity, and the first
            ' match wins. If key is empty, nothing is selected.
            If _pluginList IsNot Nothing AndAlso key <> "" Then
                For Each myItem In _pluginList.MyList.Items
                    If CType(myItem, Plugin).Key = key Then
                        _pluginList.MyList.SelectedItem = myItem
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' A null control is rejected here so that a missing control fails at attach time. Assigning
    ''' the WithEvents field also hooks up the Handles routines below.
    ''' </summary>
    Protected Sub AttachPluginList(ByVal list As PluginList)
        If list Is Nothing Then
            Throw New NullReferenceException("The PluginList Control is null, it must have a value to operate in the APluginViewManager")
        End If

        _pluginList = list
    End Sub

    Protected Sub AttachPluginDetails(ByVal details As PluginDetails)
        If details Is Nothing Then
            Throw New NullReferenceException("The PluginDetails Control is null, it must have a value to operate in the APluginViewManager")
        End If

        _pluginDetails = details
    End Sub

#End Region

#Region " Control Event Handlers "

#Region " Plugin "

    ''' <summary>
    ''' Showing the selected plugin in the details control keeps the two controls in step.
    ''' </summary>
    Private Sub MyPluginList_SelectedItemChanged(ByVal plugin As Plugin) Handles _pluginList.SelectedItemChanged
        If _pluginDetails IsNot Nothing Then
            _pluginDetails.DataContext = plugin
        End If
    End Sub

    Private Sub _pluginDetails_ActionClicked(ByVal pluginKey As String, ByVal actionKey As String) Handles _pluginDetails.ActionClicked
        ' This will be link back to the method in the service that calls the proper one.
        ' A click while an earlier action is still running is ignored.
        If _actionWorker.IsBusy Then Return
        ShowWorking()

        ' The plugin key and action key travel together as e.Argument and are unpacked in DoWork.
        _actionWorker.RunWorkerAsync(New KeyValuePair(Of String, String)(pluginKey, actionKey))
    End Sub

    Private Sub _pluginDetails_PropertyChanged(ByVal propertyKey As String, ByVal value As String) Handles _pluginDetails.PropertyChanged
        _host.SetProperty(propertyKey, value)
    End Sub

    Private Sub _pluginDetails_StartPluginRequested(ByVal pluginKey As String) Handles _pluginDetails.StartPluginRequested

    End Sub

    Private Sub _pluginDetails_StopPluginRequested(ByVal pluginKey As String) Handles _pluginDetails.StopPluginRequested
        _host.StopPlugin(_currentPlugin)
    End Sub

#End Region

#Region " Window "

    Private Sub eRecordingManager_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' This undoes the LoadPlugin call made in LoadPlugins.
        _host.UnloadPlugin(_currentPlugin)
    End Sub

    Private Sub PluginManager_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub

#End Region

#End Region

#Region " Screen Animations "

    ' Animations...
    Public Sub FadeIn()
        ' FindResource throws if the window has no resource with this key, so the FadeIn, Working
        ' and DoneWorking storyboards must be defined in the window's resources.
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

    Private Sub SetupButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
    End Sub

    Private Sub _actionWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _actionWorker.DoWork
        Dim work As KeyValuePair(Of String, String) = CType(e.Argument, KeyValuePair(Of String, String))
        Dim pluginKey As String = work.Key
        Dim actionKey As String = work.Value

        ' This runs on a worker thread. The action goes to the host's first plugin, whichever key
        ' was clicked, and any exception is passed to RunWorkerCompleted as e.Error.
        Dim plugin As IPluginView = _host.Plugins(0)

        plugin.PerformCustomAction(actionKey)

        e.Result = "Done"

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started the work, here the UI thread, so the
    ''' animation and message box can touch the window. DoneWorking ends the ShowWorking started by
    ''' the click.
    ''' </summary>
    Private Sub _actionWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _actionWorker.RunWorkerCompleted
        DoneWorking()
        ' If DoWork threw, its error is shown instead of the result.
        MessageBox.Show(If(e.Error IsNot Nothing, e.Error.Message, e.Result.ToString))
    End Sub

#End Region

#Region " Helpers "

    ''' <summary>
    ''' AddInAttribute.Version is a string read as a number up to its second dot, so "2.1" and
    ''' "2.1.0.0" give 2.1.
    ''' </summary>
    Private Function getAddInVersion(ByVal plugin As IPluginView) As Decimal
        ' Passing True also returns attributes inherited from base types. Only the first
        ' AddInAttribute found is used, and the result is 0 when there is none.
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
