Imports System.Net.Security
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.Xml
Imports System.Text

Namespace Networking
''' <summary>
''' Builds WCF bindings and metadata endpoints. The values come from BindingProperties, and the
''' address scheme picks TCP or HTTP.
''' </summary>
Public Class ServiceBindings

    Public Shared Function DiscoverHostBinding(ByVal host As ServiceModel.ServiceHost) As ServiceModel.Channels.Binding
        Dim hostAddressScheme As String = String.Empty

        ' Only the first base address decides the binding; any other base addresses are not
        ' consulted.
        If host IsNot Nothing AndAlso host.BaseAddresses.Count > 0 Then
            hostAddressScheme = host.BaseAddresses(0).Scheme
        Else
            Throw New ArgumentException("The ServiceModel.ServiceHost is null or has no BaseAddresses assigned.")
        End If

        ' Uri.Scheme is lower case, so the match works regardless of how the address was typed.
        ' "https" and other schemes throw.
        Select Case hostAddressScheme
            Case "net.tcp"
                Return TCPBindings()
            Case "http"
                Return BasicHttpBinding()
            Case Else
                Throw New ArgumentException(String.Format("The host scheme of {0} is invalid, use an address scheme of 'http' or 'net.tcp'.", hostAddressScheme))
        End Select
    End Function

#Region " METHODS TO BUILD UP NETTCPBINDING CLASS "

    ''' <summary>
    ''' The parameterless overloads use BindingValueType.Default, so DiscoverHostBinding always gets
    ''' the default values.
    ''' </summary>
    Public Shared Function TCPBindings() As NetTcpBinding
        Return TCPBindings(BindingValueType.Default)
    End Function

    Public Shared Function TCPBindings(ByVal bindingType As BindingValueType) As NetTcpBinding

        Dim propertyValues As New BindingProperties(bindingType)

        Return TCPBindings(propertyValues)

    End Function

    Public Shared Function TCPBindings(ByVal bindingValues As BindingProperties) As NetTcpBinding
        'If the caller passes a null into this method throw an exception.
        If bindingValues Is Nothing Then
            Throw New ArgumentException("The parameter BindingProperties cannot be null")
        End If

        Dim readerQuotas As New XmlDictionaryReaderQuotas

        ' One MaxDataSize caps depth, string length, bytes per read, name table size and message
        ' size alike. Raising it raises all of them.
        readerQuotas.MaxDepth = bindingValues.MaxDataSize
        readerQuotas.MaxStringContentLength = bindingValues.MaxDataSize
        readerQuotas.MaxBytesPerRead = bindingValues.MaxDataSize
        readerQuotas.MaxNameTableCharCount = bindingValues.MaxDataSize


        ' * Set the Timeouts, an Endpoint provides access to a service in WCF.  
        ' * The ServiceHostBase
        Dim binding = New NetTcpBinding()

        ' * Set the Timeouts
        binding.SendTimeout = bindingValues.SendTimeout
        ' All four timeouts come from BindingProperties unchanged.
        binding.OpenTimeout = bindingValues.OpenTimeout
        binding.ReceiveTimeout = bindingValues.ReceiveTimeout
        binding.CloseTimeout = bindingValues.CloseTimeout

        ' Limits connections to 25 whatever BindingProperties says.
        binding.MaxConnections = 25
        binding.ReaderQuotas = readerQuotas

        ' With buffered transfer, WCF requires MaxBufferSize to equal MaxReceivedMessageSize. That
        ' holds because both take MaxDataSize.
        binding.MaxBufferPoolSize = bindingValues.MaxDataSize
        binding.MaxReceivedMessageSize = bindingValues.MaxDataSize
        binding.MaxBufferSize = bindingValues.MaxDataSize

        ' Transport security with Windows credentials requires both ends to authenticate as
        ' Windows accounts. Messages are encrypted and signed on the wire.
        binding.Security.Mode = SecurityMode.Transport
        'Default should be windows authentication.
        binding.Security.Transport.ClientCredentialType = TcpClientCredentialType.Windows
        binding.Security.Transport.ProtectionLevel = ProtectionLevel.EncryptAndSign
        binding.Security.Message.ClientCredentialType = MessageCredentialType.Windows

        Return binding

    End Function

#End Region

    ''' <summary>
    ''' Builds up a BasicHttpBinding using the properties class with the properties from Web.Config or App.Config file.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BasicHttpBinding() As BasicHttpBinding

        Dim propertyValues As New BindingProperties(BindingValueType.Default)

        Return BasicHttpBinding(propertyValues)

    End Function

    ''' <summary>
    ''' Builds up a BasicHttpBinding using a BindingProperties instance.
    ''' </summary>
    ''' <param name="bindingValues">A BindingProperties instance that specifies the properties of a BasicHttpBinding class.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BasicHttpBinding(ByVal bindingValues As BindingProperties) As BasicHttpBinding
        'If the caller passes a null into this method throw an exception.
        If bindingValues Is Nothing Then
            Throw New ArgumentException("The parameter BindingProperties cannot be null")
        End If

        Dim readerQuotas As New XmlDictionaryReaderQuotas

        readerQuotas.MaxDepth = bindingValues.MaxDataSize
        readerQuotas.MaxStringContentLength = bindingValues.MaxDataSize
        readerQuotas.MaxBytesPerRead = bindingValues.MaxDataSize
        readerQuotas.MaxNameTableCharCount = bindingValues.MaxDataSize

        ' * A binding class to help set up connection properties. 
        Dim binding As New BasicHttpBinding

        ' * Set the Timeouts
        binding.CloseTimeout = bindingValues.CloseTimeout
        binding.OpenTimeout = bindingValues.OpenTimeout
        binding.SendTimeout = bindingValues.SendTimeout
        binding.ReceiveTimeout = bindingValues.ReceiveTimeout

        'The Text Encoding Format
        binding.TextEncoding = Encoding.UTF8
        ' Text messages in UTF-8 keep this binding usable by plain SOAP 1.1 HTTP clients.
        binding.MessageEncoding = WSMessageEncoding.Text

        binding.ReaderQuotas = readerQuotas
        ' Uses the same MaxDataSize cap as the TCP binding.
        binding.MaxBufferPoolSize = bindingValues.MaxDataSize
        binding.MaxReceivedMessageSize = bindingValues.MaxDataSize
        binding.MaxBufferSize = bindingValues.MaxDataSize

        ' No transport or message security is applied, so this binding fits plain http addresses.
        binding.Security.Mode = BasicHttpSecurityMode.None

        Return binding
    End Function

    ''' <summary>
    ''' Adds the Mex Endpoint to the WCF metadata that allows objects that consume the service (NetServices.vb) to be able to create a 
    ''' proxy to the service.
    ''' </summary>
    ''' <param name="host">The serviceHost object that contains the host information (http://, or net.tcp Address).  The host does not have
    ''' to be running in a windows service for the consumer's proxy to find its information.</param>
    ''' <remarks></remarks>
    Public Shared Sub AddMexBehavior(ByVal host As System.ServiceModel.ServiceHost)

        ' * Adding the Meta data Exchange (mex) protocol to the WCF Service. This protocol
        ' * allows for the IServices.vb class object to find the functions that can be
        ' * provided by the AutoGenServiceLib
        Dim sbehavior As ServiceMetadataBehavior = host.Description.Behaviors.Find(Of ServiceMetadataBehavior)()
        ' An existing metadata behavior is reused unchanged, and HttpGetEnabled is set only on a
        ' newly created one, when the host has an http base address.
        If sbehavior Is Nothing Then
            ' * The host.Description class object contains default behaviours
            ' * for the WCF Service, but if those behaviors don't exist, create them yourself.
            sbehavior = New ServiceMetadataBehavior()
            sbehavior.HttpGetEnabled = host.BaseAddresses.Any(Function(address) address.Scheme = Uri.UriSchemeHttp)
            ' Added once, whatever the number of base addresses.
            host.Description.Behaviors.Add(sbehavior)
        End If

        ' Behaviors and endpoints can only be added before the host is opened.
        For Each baseAddress In host.BaseAddresses
            Select Case baseAddress.Scheme
                Case "net.tcp"
                    Dim mexBinding = MetadataExchangeBindings.CreateMexTcpBinding()
                    host.AddServiceEndpoint(GetType(IMetadataExchange), mexBinding, "MEX")
                Case "http"
                    Dim wsHttpBinding = MetadataExchangeBindings.CreateMexHttpBinding()
                    host.AddServiceEndpoint(GetType(IMetadataExchange), wsHttpBinding, "MEX")
            End Select
        Next

    End Sub

End Class
End Namespace
