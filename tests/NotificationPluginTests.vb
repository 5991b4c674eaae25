Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports ERecordingPlugin
Imports NotificationPlugin
Imports Utilities.OptionKeys
Imports Xunit

''' <summary>
''' The notification plugin in the same host as the eRecording plugin: client registration,
''' broadcasts, the heartbeat, the relay of eRecording notifications, and its faults.
''' </summary>
<Collection("Server")>
Public Class NotificationPluginTests

    ''' <summary>
    ''' xUnit passes in the fixture shared by the "Server" collection, so every test here uses the
    ''' same running host instead of starting one per test.
    ''' </summary>
    Private ReadOnly _fixture As ServerFixture

    Public Sub New(fixture As ServerFixture)
        _fixture = fixture
    End Sub

    Private ReadOnly Property Address As String
        Get
            ' Read from the notification service's option keys, so the tests call the address the
            ' host actually serves.
            Return AKeys(Of NotificationServiceValues).Instance.ServiceAddress
        End Get
    End Property

    Private Shared Function Eventually(condition As Func(Of Boolean)) As Boolean
        ' Polls for up to ten seconds and returns False on timeout, so a missing notification
        ' fails the assertion instead of hanging the test.
        Return Threading.SpinWait.SpinUntil(condition, 10000)
    End Function

    <Fact>
    Public Sub ThePluginRunsAtItsAddress()
        Assert.True(_fixture.Notifications.IsRunning())
        Assert.Equal("net.tcp://127.0.0.1:" & ServerFixture.NotificationPort, Address)
        Assert.Empty(_fixture.Notifications.CustomProperties)
    End Sub

    <Fact>
    Public Sub RegisteredClientsAreKeptAndEachReceivesABroadcastUntilItGoes()
        Dim first As New List(Of String), second As New List(Of String), gone As New List(Of String)
        _fixture.Listen(Address, "net.tcp://first-server/", first)
        _fixture.Listen(Address, "net.tcp://second-server/", second)
        ' Keeping the communication object lets the test abort this client's channel without
        ' closing it properly.
        Dim leaving = CType(_fixture.Listen(Address, "net.tcp://gone-server/", gone), ICommunicationObject)

        Dim stored = PrireVia.Repository.Clients.GetAllClients().Select(Function(c) c.EndpointAddress.Uri.ToString()).ToList()
        Assert.Contains("net.tcp://first-server/", stored)
        Assert.Contains("net.tcp://second-server/", stored)
        Assert.Contains("net.tcp://gone-server/", stored)

        ' After the abort, broadcasting to this client fails, and that client is dropped from the
        ' stored list checked at the end.
        leaving.Abort()
        ' The message goes in through the plugin's own entry point, the path the host uses to hand
        ' it notifications.
        _fixture.Notifications.MessageToPlugin(PrireVia.NotificationKeys.Notification, "<Notification><message>hello</message></Notification>")

        Assert.True(Eventually(Function() first.Any(Function(n) n.Contains("hello")) AndAlso second.Any(Function(n) n.Contains("hello"))))
        Assert.DoesNotContain("net.tcp://gone-server/", PrireVia.Repository.Clients.GetAllClients().Select(Function(c) c.EndpointAddress.Uri.ToString()))
    End Sub

    <Fact>
    Public Sub TheHeartbeatReachesRegisteredClients()
        Dim received As New List(Of String)
        _fixture.Listen(Address, "net.tcp://heartbeat-server/", received)

        ' The fixture sets a heartbeat every 0.6 seconds: two arrive well within the wait.
        Assert.True(Eventually(Function() received.Where(Function(n) n.Contains("heartbeat")).Count() >= 2))
    End Sub

    <Fact>
    Public Sub ASubmittedPackageReachesTheNotificationClientsThroughTheHost()
        Dim received As New List(Of String)
        _fixture.Listen(Address, "net.tcp://county-server/", received)
        Dim code = Unique("V")
        ' The vendor and instrument are new, so the submission is accepted with these credentials
        ' and reaches the notification relay.
        Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Deed")
        Dim number = Unique("PKG")

        ' Submitting through the eRecording service is enough: the host relays the resulting
        ' notification, which carries the package number.
        _fixture.Service().SubmitPackage(PriaRequests.Request(number, code, instrument), code & "-user", "pw")

        Assert.True(Eventually(Function() received.Any(Function(n) n.Contains(number))))
    End Sub

    <Fact>
    Public Sub AFaultIsReportedAndReachesTheCallerWithItsDetail()
        ' The call is sent on a raw channel, so that the fault comes back as it is on the wire.
        Dim factory = Utilities.Networking.ServiceBindings.TCPBindings().BuildChannelFactory(Of IDuplexSessionChannel)()
        factory.Open()
        Dim channel = factory.CreateChannel(New EndpointAddress(Address))
        channel.Open()
        ' The body passes text that is not a URI as the server address, which makes RegisterServer
        ' fail and answer with a fault.
        Dim request = Message.CreateMessage(MessageVersion.Soap12WSAddressing10, "http://plugin.example/IReceptionService/RegisterServer",
                                            Xml.XmlReader.Create(New IO.StringReader("<RegisterServer xmlns=""http://plugin.example""><value>not an address</value></RegisterServer>")))
        ' A message id and an anonymous ReplyTo let the reply come back on this same duplex
        ' channel.
        request.Headers.MessageId = New Xml.UniqueId()
        request.Headers.ReplyTo = New EndpointAddress("http://www.w3.org/2005/08/addressing/anonymous")
        request.Headers.To = New Uri(Address)
        channel.Send(request)
        ' Waits up to 30 seconds for the fault; the channel is then aborted because only the reply
        ' is needed.
        Dim reply = channel.Receive(TimeSpan.FromSeconds(30))
        channel.Abort()

        ' Read from the envelope itself: Mono writes the code Receiver without its prefix, which its
        ' own fault reader then refuses.
        Dim soap As XNamespace = "http://www.w3.org/2003/05/soap-envelope"
        Dim fault = XElement.Parse(reply.ToString()).Descendants(soap + "Fault").Single()
        ' EndsWith accepts the code whether or not it carries a namespace prefix.
        Assert.EndsWith("Receiver", fault.Element(soap + "Code").Element(soap + "Value").Value)
        ' The subcode names the plugin that raised the fault.
        Assert.Equal("NotificationPlugin", fault.Element(soap + "Code").Element(soap + "Subcode").Element(soap + "Value").Value)
        Dim detail As XNamespace = "http://schemas.datacontract.org/2004/07/NotificationPlugin"
        ' The detail is a ReceiverFaultDetail in the plugin's data-contract namespace, and its
        ' Message holds the error text.
        Dim faultMessage = fault.Element(soap + "Detail").Element(detail + "ReceiverFaultDetail").Element(detail + "Message").Value
        Assert.Contains("URI", faultMessage, StringComparison.OrdinalIgnoreCase)
        ' Opens a client to the error store's retrieval service to check that the fault was also
        ' reported there.
        Dim retriever = New ChannelFactory(Of WelvaNia.IErrorData)(New BasicHttpBinding(), "http://localhost:8080/Public/Errors/Retrieve").CreateChannel()
        ' The report must carry the notification service's title and the eRecording database name,
        ' and its message or inner exception must contain the fault's text.
        Assert.True(Eventually(Function() ErrorObserver.XmlExtensions.ToErrors(retriever.RetrieveErrors()).Any(
            Function(e) e.Data.ContainsKey("Title") AndAlso e.Data("Title") = "DocuPro Server Notification service" AndAlso e.Data("Database name") = "eRecording" AndAlso
                        (e.Message & If(e.Data.ContainsKey("Inner Exception"), e.Data("Inner Exception"), "")).Contains(faultMessage))))
    End Sub

    ''' <summary>
    ''' A callback that discards every notification it is sent.
    ''' </summary>
    Private Class Ignore
        Implements IClientCallback

        Public Sub Received(notification As String) Implements IClientCallback.Received
        End Sub
    End Class

End Class
