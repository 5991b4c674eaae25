' Contract that turns image bytes held in a MemoryStream into a string.
Imports System.IO

Namespace Contracts

    Public Interface IImageEncoder

        Function Encode(ByVal imageStream As MemoryStream) As String

    End Interface

End Namespace
