' Stand-in for the imaging SDK behind TylerAtalasoft.CombineImages: every page of each TIFF
' stream, in order, goes into one multi-page TIFF written to the output stream. NuGet
' BitMiracle.LibTiff.NET reads and writes the TIFFs.
Imports System.IO
Imports BitMiracle.LibTiff.Classic

Namespace TylerAtalasoft

    Public Class TylerAtalasoft

        Public Sub CombineImages(ByVal output As Stream, ByVal images As List(Of Stream))
            Dim pages As New List(Of Tuple(Of Integer, Integer, Integer()))
            For Each image In images
                image.Position = 0
                Using source = Tiff.ClientOpen("input", "r", image, New TiffStream())
                    If source Is Nothing Then Throw New InvalidDataException("An image to combine is not a TIFF.")
                    Do
                        Dim width = source.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
                        Dim height = source.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
                        Dim raster(width * height - 1) As Integer
                        source.ReadRGBAImageOriented(width, height, raster, Orientation.TOPLEFT)
                        pages.Add(Tuple.Create(width, height, raster))
                    Loop While source.ReadDirectory()
                End Using
            Next

            Using target = Tiff.ClientOpen("output", "w", output, New TiffStream())
                For index = 0 To pages.Count - 1
                    Dim width = pages(index).Item1
                    Dim height = pages(index).Item2
                    Dim raster = pages(index).Item3
                    target.SetField(TiffTag.IMAGEWIDTH, width)
                    target.SetField(TiffTag.IMAGELENGTH, height)
                    target.SetField(TiffTag.SAMPLESPERPIXEL, 3)
                    target.SetField(TiffTag.BITSPERSAMPLE, 8)
                    target.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB)
                    target.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                    target.SetField(TiffTag.COMPRESSION, Compression.LZW)
                    target.SetField(TiffTag.ROWSPERSTRIP, height)
                    target.SetField(TiffTag.SUBFILETYPE, FileType.PAGE)
                    target.SetField(TiffTag.PAGENUMBER, index, pages.Count)
                    Dim row(width * 3 - 1) As Byte
                    For y = 0 To height - 1
                        For x = 0 To width - 1
                            Dim pixel = raster(y * width + x)
                            row(x * 3) = CByte(Tiff.GetR(pixel))
                            row(x * 3 + 1) = CByte(Tiff.GetG(pixel))
                            row(x * 3 + 2) = CByte(Tiff.GetB(pixel))
                        Next
                        target.WriteScanline(row, y)
                    Next
                    target.WriteDirectory()
                Next
                target.Flush()
            End Using
        End Sub

    End Class

End Namespace
