' Turns the full contents of an image MemoryStream into a Base64 string for IImageEncoder callers.
Imports Utilities.Contracts
Imports System.IO

Namespace Imaging
Public Class ImageBase64Encoder
    Implements IImageEncoder

    Public Function Encode(ByVal imageStream As System.IO.MemoryStream) As String Implements IImageEncoder.Encode
        ' ToArray copies every written byte whatever the stream's Position, so callers need not
        ' rewind first.
        Dim imageData As Byte() = imageStream.ToArray()
        Dim base64String As String
        Try
            base64String = Convert.ToBase64String(imageData)
        Catch ex As Exception
            Throw
        End Try

        Return base64String
    End Function

End Class
End Namespace
