Imports System.Net
Namespace Networking
''' <summary>
''' Returns the first IPv4 address of a host. If the host has none, it returns the local machine's
''' first IPv4 address, and an empty string if neither has one.
''' </summary>
Public Class IPNetworking


    ''' <summary>
    ''' This function resolves a hostName passed and returns an IPAddress in IPV4 format.  If there is no host it returns the IP address of the local machine.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetIPV4Address(ByVal hostNameOrAddress As String) As String
        ' Dns.GetHostAddresses throws for names that do not resolve. The local fallback only
        ' covers hosts that resolve without any IPv4 address.
        Dim ipAddress As String = String.Empty

        ' Find the IP Address from the host name passed.
        Dim hostEntryAddresses As IPAddress() = Dns.GetHostAddresses(hostNameOrAddress)

        'Loop through to the list of hosts' IP Addresses and select the first IPV4 instance.
        For Each hosts In hostEntryAddresses
            ' "InterNetwork" is the IPv4 family, so IPv6 entries are skipped.
            If hosts.AddressFamily.ToString() = "InterNetwork" Then
                ipAddress = hosts.ToString()
                Exit For
            End If
        Next

        If Not String.IsNullOrEmpty(ipAddress) Then Return ipAddress

        Dim hostName As String = Dns.GetHostName()
        Dim ipAddresses As IPAddress() = Dns.GetHostAddresses(hostName)

        'Loop through to the list of hosts' IP Addresses and select the first IPV4 instance.
        For Each ipAddr In ipAddresses
            If ipAddr.AddressFamily.ToString() = "InterNetwork" Then
                ipAddress = ipAddr.ToString()
                Exit For
            End If
        Next

        Return ipAddress
    End Function

End Class
End Namespace
