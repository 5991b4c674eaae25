Imports System
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Net
Imports Utilities.Repository

Namespace Networking
''' <summary>
''' Builds net.tcp addresses from a host and a port. Missing parts come from the options store or a
''' default, and results are optionally written back.
''' </summary>
Public Class ServerEndpointMapper

    Public Const TCPBindingType As String = "TCP"
    Public Const HTTPBinding As String = "Http"

    Private ReadOnly _serviceAddressKey As String = String.Empty
    Private ReadOnly _servicePortKey As String = String.Empty
    Private ReadOnly _defaultPort As String = String.Empty
    Private ReadOnly _storeAddressAfterChanges As Boolean

    Private ReadOnly _serviceAddressValue As String = String.Empty
    Private ReadOnly _servicePortValue As String = String.Empty

    ''' <summary>
    ''' The keys constructor reads options under these keys. When StoreAddressWhenChanged is set, it
    ''' also writes back under them.
    ''' </summary>
    Public Sub New(ByVal keys As Contracts.IServiceKeys)

        If keys Is Nothing Then Throw New ArgumentNullException("There must be an instance of IServiceKeys passed to the ServerEndpointMapper constructor.")

        _serviceAddressKey = keys.ServerAddressKey
        _servicePortKey = keys.ServerPortKey
        _defaultPort = keys.DefaultPort
        _storeAddressAfterChanges = keys.StoreAddressWhenChanged

    End Sub

    ''' <summary>
    ''' The values constructor leaves the key fields empty. findPortNumber then skips the options
    ''' lookup, and nothing is ever written.
    ''' </summary>
    Public Sub New(ByVal values As Contracts.IServiceValues)

        _serviceAddressValue = values.ServiceAddressValue
        _servicePortValue = values.ServicePortValue
        _defaultPort = values.DefaultPort

        'Never store the address after changes as this constructor is for retrieving only.
        _storeAddressAfterChanges = False
    End Sub

    ''' <summary>
    ''' Discovers the Ip and the port and stores them in the options table.
    ''' </summary>
    ''' <param name="hostAddress">The address that will be verified and stored in the database.</param>
    ''' <returns>The final result host address (ie ip.ad.dr:port</returns>
    ''' <remarks></remarks>
    Public Function ConfigureTCPAddress(ByVal hostAddress As String) As String
        Dim portNumber = findPortNumber(hostAddress)
        hostAddress = cleanTCPAddress(hostAddress)
        ' An empty host falls back to this machine's first IPv4 address, or stays empty if none is
        ' found.
        hostAddress = assignDefaultAddressIfNull(hostAddress)


        If Not String.IsNullOrEmpty(hostAddress) Then
            'Store the address in the database if the client sets it.
            If _storeAddressAfterChanges Then
                ' Host and port are stored separately, without the net.tcp prefix.
                Repository.Options.ChangeOptionsValue(hostAddress, _serviceAddressKey)
                Repository.Options.ChangeOptionsValue(portNumber, _servicePortKey)
            End If

            Return CombineIntoTCPAddress(hostAddress, portNumber)
        End If


        ' Reached only when no host address could be found at all.
        Return String.Empty
    End Function

    ''' <summary>
    '''  Gets a TCP Service address from the options table and combines the results for a full TCP service address.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TCPAddress() As String
        ' Uses the host and port values from the values constructor, or the local IPv4 address and
        ' the options or default port when they are empty.
        Dim hostAddress = assignDefaultAddressIfNull(_serviceAddressValue)
        Dim portNumber = If(String.IsNullOrEmpty(_servicePortValue), findPortNumber(_serviceAddressKey), _servicePortValue)

        Return CombineIntoTCPAddress(hostAddress, portNumber)
    End Function

    Public Function CombineIntoTCPAddress(ByVal ipAddress As String, ByVal portNumber As String) As String
        'combine them for that final output before storing and return that value
        Return "net.tcp://" + ipAddress + ":" + portNumber
    End Function


#Region "PrivateMethods"

    ''' <summary>
    ''' It will return the first port number it finds in the string that is 4-6 digits in length, or the 
    ''' default port number for the LANTEBEX if it doesn't exist before storing it in the database.
    ''' </summary>
    ''' <param name="hostAddress"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function findPortNumber(ByVal hostAddress As String) As String
        Dim portNumber As String = String.Empty

        ''find the port number if it exists and assign it to a string variable
        Dim finder As New Regex("[\:][0-9]{4,6}")
        ' The first colon followed by 4 to 6 digits wins. A short port such as ":80" does not
        ' match, so the port then comes from options or the default.
        Dim match = finder.Match(hostAddress).Value

        ''then remove the ':' from it so we just have the port number
        If Not String.IsNullOrEmpty(match) Then
            portNumber = match.Remove(0, 1)
        End If

        'If the port is invalid get the key from the options if it exists
        If Not String.IsNullOrEmpty(portNumber) Then
            Return portNumber
        End If
        ' The options lookup runs only when a port key was supplied through the keys constructor.
        If Not String.IsNullOrEmpty(_servicePortKey) Then
            portNumber = Repository.Options.GetValueFromOptions(_servicePortKey)
        End If


        'if the portNumber is still not good, assign it the default port
        If Not String.IsNullOrEmpty(portNumber) Then
            Return portNumber
        End If

        ' The default port is used when neither the address nor the options supply one.
        Return _defaultPort
    End Function

    ''' <summary>
    ''' Removes ports and tcp prefixes so that the host address is in format of ip.ad.dr.ss
    ''' </summary>
    ''' <param name="hostAddress"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function cleanTCPAddress(ByVal hostAddress As String) As String
        ' Replace is case-sensitive, so only the lowercase prefix is removed.
        hostAddress = hostAddress.Replace("net.tcp://", String.Empty)

        Dim lastIndex = hostAddress.LastIndexOf(":")
        If lastIndex > 0 Then _
            hostAddress = hostAddress.Substring(0, lastIndex)

        Return hostAddress
    End Function

    ''' <summary>
    ''' Finds the default IPAddress of the host if the hostAddress passed is null or empty.
    ''' </summary>
    ''' <param name="hostAddress"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function assignDefaultAddressIfNull(ByVal hostAddress As String) As String
        ' Environment.MachineName is resolved through DNS to the machine's first IPv4 address.
        If String.IsNullOrEmpty(hostAddress) Then _
            hostAddress = IPNetworking.GetIPV4Address(Environment.MachineName)

        Return hostAddress
    End Function

#End Region

End Class
End Namespace
