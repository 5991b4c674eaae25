' Converter contract: check HasValidFilesToConvert, then Convert produces a MemoryStream.
Imports System.IO

Namespace Contracts

    Public Interface ITiffConverter

        ReadOnly Property HasValidFilesToConvert() As Boolean

        Function Convert() As MemoryStream

    End Interface

End Namespace
