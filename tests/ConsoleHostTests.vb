Imports Xunit

''' <summary>
''' The console start that does HostPage's part, run as a user runs it.
''' </summary>
Public Class ConsoleHostTests

    <Fact>
    Public Sub BothPluginsStartAndTheConsoleTakesSettingsAndActions()
        ' Database.Connect runs before Database.ServerName is read, so the console's ServerName
        ' argument names the database this test has connected.
        Database.Connect()
        ' Goes four folders up from the test assembly's folder into the console project's Debug
        ' net48 output, so the test depends on that build already existing.
        Dim console = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ConsoleHostTests).Assembly.Location), "..", "..", "..", "..", "GalviTix", "console", "bin", "Debug", "net48", "ServerConsole.exe"))
        ' The console runs under mono with key=value arguments, and the path is quoted so spaces
        ' survive. Input and output are redirected so the test can type commands and read
        ' everything printed.
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" ServerName={1} DatabaseName=eRecording", console, Database.ServerName)) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}

        Dim output As String
        Using run = Process.Start(start)
            ' quit must be the last command: ReadToEnd below only returns once the console has
            ' ended and closed its output.
            run.StandardInput.WriteLine("set EnableLogging yes")
            run.StandardInput.WriteLine("action 2 Purge")
            run.StandardInput.WriteLine("quit")
            ' ReadToEnd blocks until the process ends, so WaitForExit's 60 seconds only guard the
            ' exit after that.
            output = run.StandardOutput.ReadToEnd()
            Assert.True(run.WaitForExit(60000))
        End Using

        Assert.Contains("1. eRecording Plugin: Running", output)
        Assert.Contains("2. Notification Plugin: Running", output)
        Assert.Contains("Enable Logging (EnableLogging) = yes", output)
        Assert.Contains("The notification plugin has no action Purge.", output)
    End Sub

End Class
