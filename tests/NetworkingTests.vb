Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Utilities.Networking
Imports Xunit

''' <summary>
''' Utilities' service addresses, bindings and metadata, as the plugins' hosts use them.
''' </summary>
Public Class NetworkingTests

    ''' <summary>
    ''' Supplies IServiceValues directly, so a test controls the address, port and default port the
    ''' mapper reads.
    ''' </summary>
    Private Class GivenValues
        Implements Utilities.Contracts.IServiceValues
        Public Property ServiceAddressValue As String Implements Utilities.Contracts.IServiceValues.ServiceAddressValue
        Public Property ServicePortValue As String Implements Utilities.Contracts.IServiceValues.ServicePortValue
        Public Property DefaultPort As String Implements Utilities.Contracts.IServiceValues.DefaultPort
    End Class

    <Fact>
    Public Sub AGivenPortIsUsedForTheAddress()
        Dim mapper As New ServerEndpointMapper(New GivenValues With {.ServiceAddressValue = "server", .ServicePortValue = "9100", .DefaultPort = "8737"})
        ' When a port is given it is used, and DefaultPort is ignored.
        Assert.Equal("net.tcp://server:9100", mapper.TCPAddress())
    End Sub

    <Fact>
    Public Sub MetadataIsAddedOnceAndServedOverHttpOnlyWithAnHttpAddress()
        ' The service type is only needed to build a host description; the host is never opened.
        Dim tcpOnly As New ServiceHost(GetType(Object), New Uri("net.tcp://localhost:9101/"))
        ServiceBindings.AddMexBehavior(tcpOnly)
        ' With only a TCP base address, the metadata behaviour is added but HTTP GET stays off.
        Assert.False(tcpOnly.Description.Behaviors.Find(Of ServiceMetadataBehavior)().HttpGetEnabled)

        Dim both As New ServiceHost(GetType(Object), New Uri("net.tcp://localhost:9102/"), New Uri("http://localhost:9103/"))
        ServiceBindings.AddMexBehavior(both)
        ' Exactly one ServiceMetadataBehavior is present, so the behaviour is not added twice.
        Assert.Single(both.Description.Behaviors.OfType(Of ServiceMetadataBehavior)())
        Assert.True(both.Description.Behaviors.Find(Of ServiceMetadataBehavior)().HttpGetEnabled)
    End Sub

    <Fact>
    Public Sub AnHttpBindingBuffersWhatItReceives()
        Dim binding = ServiceBindings.BasicHttpBinding()
        ' MaxBufferSize is an Integer and MaxReceivedMessageSize a Long, so one is widened before
        ' they are compared.
        Assert.Equal(binding.MaxReceivedMessageSize, CLng(binding.MaxBufferSize))
    End Sub

End Class
