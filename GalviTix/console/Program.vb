Imports DocuProPlugin
Imports PluginView

''' <summary>
''' Does HostPage's part without WPF: one plugin host; the eRecording and notification plugins
''' from GalviTix's ServiceFactory, loaded and started; their status, properties and actions shown;
''' settings and actions taken from the console; the plugins unloaded on exit. Arguments of the
''' form Key=Value set a setting before the plugins start, as the global bar does.
''' </summary>
Module Program

    Private ReadOnly Host As New PluginHost()
    Private ReadOnly Plugins As New List(Of KeyValuePair(Of String, IPluginView))

    Sub Main(args As String())
        For Each argument In args.Where(Function(a) a.Contains("="))
            Dim parts = argument.Split({"="c}, 2)
            Host.SetProperty(parts(0), parts(1))
        Next

        Plugins.Add(New KeyValuePair(Of String, IPluginView)(ServiceFactory.ERecordingPluginName, ServiceFactory.GetERecordingPlugin()))
        Plugins.Add(New KeyValuePair(Of String, IPluginView)(ServiceFactory.NotificationPluginName, ServiceFactory.GetNotificationPlugin()))
        For Each plugin In Plugins
            Host.LoadPlugin(plugin.Value)
            Host.StartPlugin(plugin.Value)
        Next
        Show()

        Console.WriteLine("Commands: show | set <key> <value> | action <plugin number> <action> | quit")
        Do
            Dim line = Console.ReadLine()
            If line Is Nothing OrElse line.Trim() = "quit" Then Exit Do
            Dim words = line.Trim().Split({" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 Then Continue Do
            Select Case words(0)
                Case "show"
                    Show()
                Case "set"
                    If words.Length < 2 Then
                        Console.WriteLine("Usage: set <key> <value>")
                        Continue Do
                    End If
                    ' As the global bar and the plugin details do; running plugins take new global
                    ' settings at once.
                    Host.SetProperty(words(1), If(words.Length > 2, words(2), String.Empty))
                    If Host.GlobalProperties().ContainsKey(words(1)) Then Host.NotifyOfGlobalPropertyChange()
                    Show()
                Case "action"
                    Dim number As Integer
                    If words.Length < 2 OrElse Not Integer.TryParse(words(1), number) OrElse number < 1 OrElse number > Plugins.Count Then
                        Console.WriteLine("Usage: action <plugin number 1 to {0}> <action>", Plugins.Count)
                        Continue Do
                    End If
                    Console.WriteLine(Plugins(number - 1).Value.PerformCustomAction(If(words.Length > 2, words(2), String.Empty)))
                Case Else
                    Console.WriteLine("Unknown command: {0}", words(0))
            End Select
        Loop

        For Each plugin In Plugins
            Host.UnloadPlugin(plugin.Value)
        Next
    End Sub

    Private Sub Show()
        Console.WriteLine("Settings:")
        For Each setting In Host.GlobalProperties()
            Console.WriteLine("  {0} ({1}) = {2}", setting.Value, setting.Key, Value(setting.Key))
        Next
        For index = 0 To Plugins.Count - 1
            Dim plugin = Plugins(index).Value
            Console.WriteLine("{0}. {1}: {2}", index + 1, Plugins(index).Key, If(plugin.IsRunning(), PluginStatusEnum.Running, PluginStatusEnum.Stopped))
            For Each [property] In plugin.CustomProperties
                Console.WriteLine("  property {0} ({1}) = {2}", [property].Value, [property].Key, Value([property].Key))
            Next
            For Each action In plugin.CustomActions
                Console.WriteLine("  action {0} ({1})", action.Value, action.Key)
            Next
        Next
    End Sub

    Private Function Value(key As String) As Object
        Dim result As Object = Nothing
        Host.GetProperty(key, result)
        Return result
    End Function

End Module
