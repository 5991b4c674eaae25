' Wraps image bytes that are already encoded in a stream for ITiffConverter callers, without
' converting anything. HasValidFilesToConvert always reports True.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports Utilities.Contracts
Namespace Imaging
Public Class BinaryTiffConverter
    Implements ITiffConverter

    Private _imageData As Byte()

    Public Sub New(ByVal embeddedImage As Byte())
        _imageData = embeddedImage
    End Sub

    Public Function Convert() As MemoryStream Implements Contracts.ITiffConverter.Convert
        ' Each call returns a new stream over the same array, starting at position zero.
        Return New MemoryStream(_imageData)
    End Function

#Region "Properties"

    Public ReadOnly Property HasValidFilesToConvert() As Boolean Implements ITiffConverter.HasValidFilesToConvert
        Get
            Return True
        End Get
    End Property

#End Region


End Class
End Namespace
