Imports System.Runtime.CompilerServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Extensions
''' <summary>
''' Image conversion, scaling and byte-array helpers.
''' </summary>
Public Module Extensions
    ''' <summary>
    '''   Converts an image into a true black and white image with 1:1 pixel format.
    '''   Considered 1BPP since each bit represents only 0 or 1 which in binary is off or on.
    ''' </summary>
    ''' <param name="image"> The original image to convert to bitonal, 1:1 (Black and White only) </param>
    ''' <returns> Bitmap in PixelFormat.Format1bppIndexed raw format (array) </returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function ToBitonal(ByVal image As Bitmap) As Bitmap
        Dim bmp As Bitmap
        ' Pixels are read as 4 bytes each, so any other format is first redrawn into 32bpp PArgb
        ' at the same resolution.
        If image.PixelFormat <> PixelFormat.Format32bppPArgb Then
            bmp = New Bitmap(image.Width, image.Height, PixelFormat.Format32bppPArgb)
            bmp.SetResolution(image.HorizontalResolution, image.VerticalResolution)
            Using gr As Graphics = Graphics.FromImage(bmp)
                gr.DrawImageUnscaled(image, 0, 0)
            End Using
        Else
            bmp = CType(image.Clone, Bitmap)
        End If

        ' The caller's bitmap is disposed here and must not be used after the call.
        image.Dispose()

        With bmp
            Dim bData As BitmapData = .LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat)

            ' Copy the image bytes into a 32bppPArgb byte array
            Dim totalSize As Integer = bData.Stride * bData.Height
            ' VB sizes an array by its upper bound, so this holds totalSize + 1 bytes. Only
            ' totalSize bytes are copied.
            Dim rgbArr(totalSize) As Byte
            Marshal.Copy(bData.Scan0, rgbArr, 0, totalSize)
            bmp.UnlockBits(bData)

            ' Create a new 1bpp bitmap and bit data
            Dim newBmp As Bitmap = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format1bppIndexed)
            newBmp.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
            With newBmp
                ' Stride is rounded up to a multiple of 4 bytes. A 10-pixel row needs 2 bytes but
                ' has a stride of 4.
                Dim newData As BitmapData = .LockBits(New Rectangle(0, 0, newBmp.Width, newBmp.Height), ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)
                totalSize = newData.Stride * newData.Height
                Dim bits(totalSize) As Byte

                'Pixels whose summed color values are above the light threshold get their bit set (white),
                '    all other pixels stay unset (black).
                Dim p As Integer = 0
                Dim v As Integer = 0
                Dim r As Integer = 0
                Dim g As Integer = 0
                Dim b As Integer = 0
                Dim diff As Integer = 0
                Dim byteVal As Byte = 0
                Dim bitVal As Integer = 0
                ' Summed channels range from 0 to 765, so above 500 means an average above about
                ' 166 per channel. Channels are premultiplied, so fully transparent pixels sum to
                ' 0 and turn black.
                Dim lightThreshold As Integer = 500
                Dim height = bmp.Height
                Dim width = bmp.Width
                For y As Integer = 0 To height - 1
                    ' Each row starts at its own stride offset, so padding bytes at row ends are
                    ' skipped in both buffers.
                    p = y * bData.Stride
                    v = y * newData.Stride
                    byteVal = 0
                    ' The leftmost pixel maps to the high bit, 128, as the 1bpp layout expects.
                    bitVal = 128

                    For x As Integer = 0 To width - 1
                        ' Determine greyscale value. Most image libraries reduce 24/32bpp images down to 8bpp to compare
                        ' But in this case a simple monochromatic pixel comparison will work just fine
                        ' Pixel bytes are stored in the order blue, green, red, alpha.
                        r = rgbArr(p + 2)
                        g = rgbArr(p + 1)
                        b = rgbArr(p)
                        diff = r + g + b

                        'A pixel within the light range sets the current bit of the byte block.
                        If diff > lightThreshold Then
                            ' A set bit selects palette entry 1, which is white in a new 1bpp
                            ' bitmap's default palette.
                            byteVal += CByte(bitVal)
                        End If

                        'Check to see if the bitVal is now 1's place.
                        If bitVal = 1 Then
                            'Time to add the byteVal to the bit array and reset vars. 
                            bits(v) = byteVal
                            v += 1
                            byteVal = 0
                            bitVal = 128
                        Else
                            'Move to the next lower bit.
                            bitVal = bitVal >> 1
                        End If

                        p += 4
                    Next
                    ' If the bitVal is not based at 128, then its data wasn't added and must be added.
                    If bitVal <> 128 Then
                        ' Flushes a partial last byte when the width is not a multiple of 8. For
                        ' 10 pixels, the last byte holds 2 bits in its top positions.
                        bits(v) = byteVal
                    End If
                Next y
                Marshal.Copy(bits, 0, newData.Scan0, totalSize)
                newBmp.UnlockBits(newData)

                ' Dispose the 32bpp working image
                If bmp IsNot image Then bmp.Dispose()
                Return newBmp
            End With
        End With
    End Function

    <Extension()> _
    Public Function ScaleImage(ByVal image As Bitmap, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer) As Bitmap
        Dim ratioX As Decimal = 1.0
        Dim ratioY As Decimal = 1.0
        Dim ratio As Decimal
        Dim result As Bitmap
        Dim g As Graphics

        ' The caller's bitmap is copied through a BMP byte array and then disposed. It must not be
        ' used after the call. The copy is read from a stream that stays open for the bitmap's
        ' lifetime, as GDI+ reads from it.
        Dim buf = image.AsArray()
        Dim actual = CType(System.Drawing.Image.FromStream(New MemoryStream(buf)), Bitmap)
        'the original image is no longer needed. Dispose of it
        image.Dispose()
        image = Nothing

        If actual.Width > MaxWidth Then ratioX = CDec((MaxWidth) / (actual.Width))
        If actual.Height > MaxHeight Then ratioY = CDec((MaxHeight) / (actual.Height))

        ' The smaller ratio keeps the aspect ratio. 2000x1000 fitted into 800x800 gives ratios 0.4
        ' and 0.8, so the result is 800x400.
        ratio = Math.Min(ratioX, ratioY)

        ' Images already within bounds are returned as they are, never enlarged.
        If ratio < 1 Then
            ' The scaled result is 24bpp RGB, so any alpha channel is dropped.
            result = New Bitmap(Convert.ToInt32(ratio * actual.Width), Convert.ToInt32(ratio * actual.Height), PixelFormat.Format24bppRgb)
            g = Graphics.FromImage(result)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            g.DrawImage(actual, New Rectangle(0, 0, result.Width, result.Height), 0, 0, actual.Width, actual.Height, GraphicsUnit.Pixel)
            g.Dispose()
            actual.Dispose()
        Else
            result = actual
        End If

        Return result
    End Function


    <Extension()> _
    Public Function AsArray(ByVal image As Bitmap) As Byte()

        Using ms As New MemoryStream()
            ' Always encoded as BMP, whatever the source format.
            image.Save(ms, ImageFormat.Bmp)
            Return ms.ToArray()
        End Using

    End Function

    <Extension()> _
    Public Function AsArray(ByVal encodedImage As String) As Byte()
        ' Expects plain Base64 text. Anything else throws FormatException.
        Return Convert.FromBase64String(encodedImage)

    End Function

    <Extension()> _
    Public Function ToImage(ByVal array As Byte()) As Bitmap
        ' The stream stays open for the bitmap's lifetime, as GDI+ reads from it.
        Return CType(Image.FromStream(New MemoryStream(array)), Bitmap)
    End Function

    <Extension()> _
    Public Function ReleaseBitmapLock(ByVal original As Bitmap) As Bitmap
        ' The copy is a new 32bpp ARGB bitmap of the same pixel size. The original is disposed and
        ' must not be used afterwards.
        Dim copy = New Bitmap(original.Width, original.Height)
        Dim g As Graphics = Graphics.FromImage(copy)
        g.DrawImage(original, New Rectangle(0, 0, copy.Width, copy.Height), 0, 0, original.Width, original.Height, GraphicsUnit.Pixel)
        g.Dispose()
        original.Dispose()
        Return copy

    End Function

End Module
End Namespace
