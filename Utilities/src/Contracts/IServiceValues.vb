' Contract holding writable service address, port and default port values as strings.
Namespace Contracts

    Public Interface IServiceValues

        Property ServiceAddressValue() As String
        Property ServicePortValue() As String
        Property DefaultPort() As String

    End Interface

End Namespace
