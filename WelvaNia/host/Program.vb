Imports System.ServiceModel
Imports WelvaNia

''' <summary>
''' Hosts the error service outside a web server: Mono 6.8's xsp4 does not start (its server
''' class needs a Mono.Security type that Mono 6.8 no longer has). The addresses and the mail
''' settings are in App.config.
''' </summary>
Module Program

    Sub Main()
        Dim reporting As New ServiceHost(GetType(ErrorService))
        Dim retrieval As New ServiceHost(GetType(ErrorData))
        reporting.Open()
        retrieval.Open()

        For Each host In {reporting, retrieval}
            For Each endpoint In host.Description.Endpoints
                Console.WriteLine("Listening at {0}", endpoint.Address)
            Next
        Next

        ' Without a console (started in the background) it runs until it is stopped.
        Console.WriteLine("Press Enter to stop.")
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)

        reporting.Close()
        retrieval.Close()
    End Sub

End Module
