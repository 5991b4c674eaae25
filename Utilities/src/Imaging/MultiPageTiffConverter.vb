' Combines the images of queued file handlers into one multi-page, CCITT Group 4 compressed TIFF
' and returns it as a MemoryStream. AddImageHandler queues handlers in order. Convert dequeues
' them first to last and passes each retrieved bitmap through ToBitonal, disposing the original.
' It then writes one page per image through LibTiff.NET into an in-memory stream. Convert empties
' the queue, so afterwards HasValidFilesToConvert is False and a second call has nothing to
' dequeue.
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Utilities.Contracts
Imports Utilities.Extensions
Imports Utilities.Imaging
Imports BitMiracle.LibTiff.Classic
Namespace Imaging
Public Class MultiPageTiffConverter
    Implements ITiffConverter

    ''' <summary>
    ''' Queue order is page order: the first handler added becomes page one.
    ''' </summary>
    Private _imageFileHandlers As New Queue(Of IFileHandler(Of Bitmap))
    Private _hasValidFilesToConvert As Boolean = False

    ''' <summary>
    ''' A Nothing handler is ignored, so only a real handler sets the valid flag.
    ''' </summary>
    Public Sub AddImageHandler(ByVal imageHandler As IFileHandler(Of Bitmap))
        If imageHandler IsNot Nothing Then
            _hasValidFilesToConvert = True
            _imageFileHandlers.Enqueue(imageHandler)
        End If
    End Sub

    Public Function Convert() As System.IO.MemoryStream Implements Contracts.ITiffConverter.Convert

        Dim myEncoder, enc1bpp As System.Drawing.Imaging.Encoder
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters

        'Find the correct encoder for a TIFF and save as a TIFF in memory
        'http://support.microsoft.com/kb/814675
        Dim tiffEncoder As ImageCodecInfo = Nothing
        For Each ie As System.Drawing.Imaging.ImageCodecInfo In _
                                 System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            If ie.CodecName = "Built-in TIFF Codec" Then
                tiffEncoder = ie
                Exit For
            End If
        Next


        myEncoder = System.Drawing.Imaging.Encoder.SaveFlag
        enc1bpp = System.Drawing.Imaging.Encoder.Compression

        myEncoderParameters = New _
            System.Drawing.Imaging.EncoderParameters(2)
        myEncoderParameters.Param(0) = New System.Drawing.Imaging.EncoderParameter(myEncoder, EncoderValue.MultiFrame)
        myEncoderParameters.Param(1) = New System.Drawing.Imaging.EncoderParameter(enc1bpp, EncoderValue.CompressionCCITT4)


        Dim dequeuedParent As IFileHandler(Of Bitmap)
        Dim dequeuedChild As IFileHandler(Of Bitmap) = Nothing
        ' Queue.Dequeue throws InvalidOperationException on an empty queue, so at least one
        ' handler must have been added; check HasValidFilesToConvert first.
        dequeuedParent = _imageFileHandlers.Dequeue() 'Get the first file for the parent tiff
        Dim parentRetrieved As Bitmap = dequeuedParent.Retrieve()
        Dim parentImage As Bitmap = parentRetrieved.ToBitonal()
        parentRetrieved.Dispose()
        Dim tiffStream As New MemoryStream()
        ' libgdiplus cannot write a multi-page TIFF, so LibTiff.NET encodes the pages.
        Dim pages As New MemoryStream()
        ' LibTiff writes through the client stream into pages; "w" opens the file for writing.
        Dim tiff As Tiff = Tiff.ClientOpen("pages", "w", pages, New TiffStream())
        Try

            ' The first page starts the TIFF. Every later page is appended after it.
            writePage(tiff, parentImage)

            While _imageFileHandlers.Count > 0
                dequeuedChild = _imageFileHandlers.Dequeue()
                Dim childRetrieved As Bitmap = dequeuedChild.Retrieve()
                Dim childImage As Bitmap = childRetrieved.ToBitonal()
                childRetrieved.Dispose()

                Try

                    writePage(tiff, childImage)

                Finally

                    If childImage IsNot Nothing Then
                        childImage.Dispose()
                    End If

                End Try

            End While
            ' Closing finalizes the multi-page file.
            tiff.Dispose()
            ' The finished bytes are copied into a fresh stream, so the result starts at position
            ' zero.
            tiffStream = New MemoryStream(pages.ToArray())
            parentImage.Dispose()
        Catch ex As Exception
            ' The parent and current child file names and the machine name are attached to the
            ' exception's Data before it is rethrown unchanged.
            ex.Data.Add("Parent Image", dequeuedParent.FileName)
            ex.Data.Add("Current Child Image", If(dequeuedChild IsNot Nothing, dequeuedChild.FileName, "None"))
            ex.Data.Add("Location", "MultiPageTiffConverter.Convert")
            ex.Data.Add("Server", Environment.MachineName)
            Throw
        End Try


        Return tiffStream

    End Function

    ''' <summary>
    ''' Writes one bitonal page (1 bit per pixel, 0 is black) as a CCITT Group 4 page.
    ''' </summary>
    Private Shared Sub writePage(ByVal tiff As Tiff, ByVal page As Bitmap)
        ' These tags describe the directory being built and are set before its first
        ' WriteScanline.
        tiff.SetField(TiffTag.IMAGEWIDTH, page.Width)
        tiff.SetField(TiffTag.IMAGELENGTH, page.Height)
        tiff.SetField(TiffTag.BITSPERSAMPLE, 1)
        tiff.SetField(TiffTag.SAMPLESPERPIXEL, 1)
        tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK)
        tiff.SetField(TiffTag.COMPRESSION, Compression.CCITTFAX4)
        tiff.SetField(TiffTag.ROWSPERSTRIP, page.Height)
        tiff.SetField(TiffTag.XRESOLUTION, page.HorizontalResolution)
        tiff.SetField(TiffTag.YRESOLUTION, page.VerticalResolution)
        tiff.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
        tiff.SetField(TiffTag.SUBFILETYPE, FileType.PAGE)

        Dim bits = page.LockBits(New Rectangle(0, 0, page.Width, page.Height), ImageLockMode.ReadOnly, PixelFormat.Format1bppIndexed)
        ' Pixels are packed eight to a byte and rounded up: a page 1700 pixels wide needs (1700 +
        ' 7) \ 8 = 213 bytes per row.
        Dim row((page.Width + 7) \ 8 - 1) As Byte
        For y = 0 To page.Height - 1
            ' Each locked line starts Stride bytes after the previous one. Stride can exceed the
            ' row size (213 padded to 216), so only row.Length bytes are copied from each line.
            Runtime.InteropServices.Marshal.Copy(IntPtr.Add(bits.Scan0, y * bits.Stride), row, 0, row.Length)
            tiff.WriteScanline(row, y)
        Next
        page.UnlockBits(bits)
        ' WriteDirectory ends this page, so the next SetField calls start a new one.
        tiff.WriteDirectory()
    End Sub

#Region "Properties"

    Public ReadOnly Property HasValidFilesToConvert() As Boolean Implements ITiffConverter.HasValidFilesToConvert
        Get
            ' True only after a successful add and while a handler is still queued.
            If _hasValidFilesToConvert AndAlso _imageFileHandlers.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

End Class
End Namespace
