Imports System.ServiceModel
Imports DocuProPlugin
Imports ERecordingPlugin
Imports Utilities.Networking
Imports Utilities.OptionKeys
Imports Xunit

''' <summary>
''' The server as the host page runs it: one PluginHost with the eRecording and notification
''' plugins loaded and started, on this machine's addresses, called over WCF.
''' </summary>
Public Class ServerFixture
    Implements IDisposable

    ''' <summary>
    ''' These ports are written into the options before any plugin is loaded, and Service() dials
    ''' ERecordingPort. The option values and the client address must therefore agree.
    ''' </summary>
    Public Const ERecordingPort As String = "18736"
    Public Const NotificationPort As String = "18737"
    Public ReadOnly Host As New PluginHost()
    Public ReadOnly Plugin As New ERecordingPlugin.Plugin()
    Public ReadOnly Notifications As New NotificationPlugin.Plugin()
    ''' <summary>
    ''' Filled by the MessageToHost handler with each event's data converted to a string. A test
    ''' looks here for its package number.
    ''' </summary>
    Public ReadOnly HostMessages As New List(Of String)

    ''' <summary>
    ''' The "Server" collection creates this fixture once, so every test in that collection shares
    ''' one host and both running plugins. The options and the connection template are all written
    ''' before LoadPlugin and StartPlugin are called.
    ''' </summary>
    Public Sub New()
        Database.Connect()
        Utilities.Repository.Options.ChangeOptionsValue("127.0.0.1", "erecording_server_address")
        Utilities.Repository.Options.ChangeOptionsValue(ERecordingPort, "erecording_server_port")
        Utilities.Repository.Options.ChangeOptionsValue("127.0.0.1", "notification_server_address")
        Utilities.Repository.Options.ChangeOptionsValue(NotificationPort, "notification_server_port")
        Utilities.Repository.Options.ChangeOptionsValue("", "connected_clients")
        ' A heartbeat every 0.6 seconds (the interval is in minutes).
        AKeys(Of NotificationPlugin.NotificationServiceValues).Instance.DefaultHeartbeatInterval = "0.01"
        ''' The client template (the one the plugins fill from the host's settings) signs in with the
        ''' stand-in's login, as a site sets it.
        ERecordingModule.Repository.CreateConnectionString("Data Source={0};Initial Catalog={1};User Id=sa;Password=stand-in;MultipleActiveResultSets=True;Enlist=False")
        ' These host properties are set after the connection template and before any plugin is
        ' loaded, so the plugins see them from their first start.
        Host.SetProperty("ServerName", Database.ServerName)
        Host.SetProperty("DatabaseName", "eRecording")
        ' Each plugin is loaded, then started. Dispose later unloads them in the reverse order,
        ' notifications first.
        For Each loaded As PluginView.IPluginView In {Plugin, Notifications}
            Host.LoadPlugin(loaded)
            Host.StartPlugin(loaded)
        Next
        ' The handler is attached only after both plugins have started, so messages raised during
        ' startup are not collected.
        AddHandler Plugin.MessageToHost, Sub(message, data) HostMessages.Add(CStr(data))
    End Sub

    Public Function Service() As IERecordingPlugin
        ' Each call builds a new factory and proxy over the shared TCP bindings. A test can
        ' therefore get a working proxy after the plugin has been stopped and restarted.
        Return New ChannelFactory(Of IERecordingPlugin)(ServiceBindings.TCPBindings(), "net.tcp://127.0.0.1:" & ERecordingPort).CreateChannel()
    End Function

    ''' <summary>A server listening on a service for notifications, registered under the given address.</summary>
    Public Function Listen(serviceAddress As String, registeredAs As String, received As List(Of String)) As IReceptionService
        ' The callback object wraps the caller's list, so notifications pushed back over the
        ' duplex channel land in that list. RegisterServer then announces the given address to the
        ' reception service.
        Dim channel = New DuplexChannelFactory(Of IReceptionService)(New InstanceContext(New Listener(received)), ServiceBindings.TCPBindings(), serviceAddress).CreateChannel()
        channel.RegisterServer(registeredAs)
        Return channel
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.UnloadPlugin(Notifications)
        Host.UnloadPlugin(Plugin)
    End Sub

    Private Class Listener
        Implements IClientCallback

        Private ReadOnly _received As List(Of String)

        Public Sub New(received As List(Of String))
            _received = received
        End Sub

        Public Sub Received(notification As String) Implements IClientCallback.Received
            ' Callbacks can arrive on WCF worker threads, so additions are serialized by locking
            ' the list itself.
            SyncLock _received
                _received.Add(notification)
            End SyncLock
        End Sub
    End Class
End Class

''' <summary>
''' Ties ServerFixture to the "Server" name. Test classes marked with it share one fixture instance,
''' and xUnit runs them one after another rather than in parallel.
''' </summary>
<CollectionDefinition("Server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

<Collection("Server")>
Public Class ERecordingPluginTests

    Private ReadOnly _fixture As ServerFixture

    Public Sub New(fixture As ServerFixture)
        _fixture = fixture
    End Sub

    <Fact>
    Public Sub ThePluginRunsInTheHost()
        Assert.True(_fixture.Plugin.IsRunning())
        Assert.Contains(_fixture.Plugin, _fixture.Host.Plugins)
        ' The stop, failed call and restart must happen in this order. Later tests in the
        ' collection share this plugin and need it running again.
        Assert.True(_fixture.Host.StopPlugin(_fixture.Plugin))
        Assert.False(_fixture.Plugin.IsRunning())
        Assert.ThrowsAny(Of Exception)(Sub() _fixture.Service().GetDocumentTypes("nobody", "pw"))
        Assert.True(_fixture.Host.StartPlugin(_fixture.Plugin))
        Assert.True(_fixture.Plugin.IsRunning())
        Assert.Empty(_fixture.Plugin.CustomProperties)
        Assert.Equal("127.0.0.1", Utilities.Repository.Options.GetValueFromOptions("erecording_server_address"))
    End Sub

    <Fact>
    Public Sub APackageIsSubmittedAndItsServerIsNotified()
        Dim code = Unique("V")
        Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Deed")
        ' The batch ends with SELECT SCOPE_IDENTITY(), so ExecuteScalar returns the new fee
        ' structure's key. The next two statements use that key to attach the structure to the
        ' instrument and to add one fee item.
        Dim fees = CInt(Database.Execute("INSERT INTO FeeStructures (Name, Active) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", instrument, True))
        Database.Execute("UPDATE Instruments SET FeeStructureID = @p0 WHERE Code = @p1", fees, instrument)
        ' The formula "2.75 * 2" works out to 5.5, the PublicTrustTax the test later expects
        ' stored for this package.
        Database.Execute("INSERT INTO FeeItems (FeeStructureID, Name, Formula, Active) VALUES (@p0, @p1, @p2, @p3)", fees, "Public Trust Tax", "2.75 * 2", True)
        Dim number = Unique("PKG")
        Dim received As New List(Of String)
        ' The listener registers before the package is submitted, so it is already in place when
        ' the server sends the notification.
        _fixture.Listen(AKeys(Of ReceptionServiceValues).Instance.ServiceAddress, "net.tcp://test-server/", received)

        ' SubmitPackage takes the request XML plus login and password and answers with XML. In
        ' VB's XML axes, .<STATUS> selects a child, ...<PACKAGE> a descendant and .@_Description
        ' an attribute.
        Dim response = XElement.Parse(_fixture.Service().SubmitPackage(PriaRequests.Request(number, code, instrument), code & "-user", "pw"))

        Assert.Equal("Received", response.<STATUS>.@_Description)
        Assert.Equal(number, response...<PACKAGE>.@_Identifier)
        Assert.Equal("Status", response...<PRIA_RESPONSE>.@_Type)
        Assert.False(ERecordingModule.Repository.Packages.IsPackageNewSubmission(number, code))
        ' The document has no deed or mortgage tax; its public trust tax is stored all the same.
        Assert.Equal(5.5D, CDec(Database.Execute("SELECT t.PublicTrustTax FROM ePackageDocumentTaxes t JOIN ePackage p ON p.ePackageID = t.ePackageID WHERE p.PackageNumber = @p0", number)))
        ' Notification delivery is asynchronous, so SpinUntil polls for up to 10000 ms for a
        ' received notification that mentions the package number.
        Assert.True(Threading.SpinWait.SpinUntil(Function() received.Any(Function(n) n.Contains(number)), 10000))
        Assert.Contains(_fixture.HostMessages, Function(n) n.Contains(number))
    End Sub

    <Fact>
    Public Sub WrongCredentialsAndInvalidPackagesAreAnsweredWithErrors()
        Dim code = Unique("V")
        Packages.AddVendor(code, code & "-user", "pw")
        Dim service = _fixture.Service()

        ' A wrong password, an instrument code with no type and an unclosed root element must each
        ' come back as an XML answer carrying errors, not as a thrown fault.
        Dim refused = XElement.Parse(service.SubmitPackage(PriaRequests.Request(Unique("PKG"), code), code & "-user", "wrong"))
        Dim invalid = XElement.Parse(service.SubmitPackage(PriaRequests.Request(Unique("PKG"), code, "NO-SUCH-TYPE"), code & "-user", "pw"))
        Dim malformed = XElement.Parse(service.SubmitPackage("<REQUEST_GROUP>", code & "-user", "pw"))
        ' A package that names another vendor is refused and not stored.
        Dim other = Unique("V"), number = Unique("PKG"), instrument = Unique("D")
        Packages.AddVendor(other, other & "-user", "pw")
        Packages.AddInstrument(instrument, "Deed")
        ' The first vendor's valid login is sent with a request naming the other vendor. It must
        ' be refused as a credentials error, and the package must stay a new submission for the
        ' other vendor.
        Dim foreign = XElement.Parse(service.SubmitPackage(PriaRequests.Request(number, other, instrument), code & "-user", "pw"))

        Assert.Contains(refused...<RECORDING_ERROR>, Function(e) e.@_Description.Contains("credentials"))
        Assert.Contains(invalid...<RECORDING_ERROR>, Function(e) e.@_Description.Contains("NO-SUCH-TYPE"))
        Assert.Equal("Error", malformed.<STATUS>.@_Description)
        Assert.Contains(foreign...<RECORDING_ERROR>, Function(e) e.@_Description.Contains("credentials"))
        Assert.True(ERecordingModule.Repository.Packages.IsPackageNewSubmission(number, other))
    End Sub

    <Fact>
    Public Sub StoredPackagesAndDocumentTypesAreRetrieved()
        Dim code = Unique("V")
        Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Mortgage")
        Dim number = Unique("PKG")
        Dim service = _fixture.Service()
        service.SubmitPackage(PriaRequests.Request(number, code, instrument), code & "-user", "pw")

        ' GetStatus finds the package by its number with the vendor's login. The submitted
        ' instrument code must come back on its PRIA_DOCUMENT element.
        Dim status = XElement.Parse(service.GetStatus(number, code & "-user", "pw"))
        Assert.Equal("Received", status.<STATUS>.@_Description)
        Assert.Equal(instrument, status...<PRIA_DOCUMENT>.@_Code)

        Dim unknown = XElement.Parse(service.GetStatus("NO-SUCH-PACKAGE", code & "-user", "pw"))
        Assert.Contains(unknown...<RECORDING_ERROR>, Function(e) e.@_Description.Contains("No package found"))

        Dim types = XElement.Parse(service.GetDocumentTypes(code & "-user", "pw"))
        Assert.Equal("DocumentTypes", types.<PRIA_RESPONSE>.@_Type)
        Assert.Contains(types...<PRIA_DOCUMENT>, Function(d) d.@_Code = instrument AndAlso d.@RecordableDocumentType = "Mortgage")
        ' A wrong password yields a response with no PRIA_DOCUMENT entries at all, rather than a
        ' fault.
        Dim refused = XElement.Parse(service.GetDocumentTypes(code & "-user", "wrong"))
        Assert.Empty(refused...<PRIA_DOCUMENT>)
    End Sub

    <Fact>
    Public Sub SendConnectionInfoSwitchesTheDatabase()
        Dim service = _fixture.Service()
        ' Finally switches back to the eRecording database even when an assertion fails, since the
        ' fixture and every later test share ERecordingModule's connection.
        Try
            service.SendConnectionInfo(Database.ServerName, "Other", "sa", "stand-in")
            Assert.Contains("Initial Catalog=Other", ERecordingModule.Repository.ConnectionInfo)
            ' A fresh database: its own (empty) vendors, so the credentials are refused there.
            Assert.False(ERecordingModule.Repository.Vendors.AreVendorCredentialsValid("nobody", "pw"))
            ' Options are read over the switched connection too, and the other database must
            ' answer "no" for this key.
            Assert.Equal("no", Utilities.Repository.Options.GetValueFromOptions("use_long_time_format"))
        Finally
            service.SendConnectionInfo(Database.ServerName, "eRecording", "sa", "stand-in")
        End Try
    End Sub

End Class
