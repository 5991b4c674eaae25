Imports BitMiracle.LibTiff.Classic
Imports Utilities.Imaging
Imports Utilities.OptionKeys
Imports Xunit

''' <summary>
''' Utilities' imaging as the recorded response uses it: page files under the resource_path option,
''' merged into one multi-page TIFF.
''' </summary>
Public Class ImagingTests

    Public Sub New()
        Database.Connect()
    End Sub

    ''' <summary>A scanned page: bitonal, CCITT Group 4, 200 dpi.</summary>
    Private Shared Sub WritePage(relativePath As String, fileName As String, width As Integer)
        ' Page files live under ResourcePath/Images/<relativePath>; ImageFileHandler is given the
        ' same relative path and file name and looks for them there.
        Dim folder = IO.Path.Combine(Database.ResourcePath, "Images", relativePath)
        IO.Directory.CreateDirectory(folder)
        Using page = Tiff.Open(IO.Path.Combine(folder, fileName), "w")
            page.SetField(TiffTag.IMAGEWIDTH, width)
            page.SetField(TiffTag.IMAGELENGTH, 20)
            page.SetField(TiffTag.BITSPERSAMPLE, 1)
            page.SetField(TiffTag.SAMPLESPERPIXEL, 1)
            page.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISWHITE)
            page.SetField(TiffTag.COMPRESSION, Compression.CCITTFAX4)
            ' One strip holds all 20 rows, so each page is written as a single compressed strip.
            page.SetField(TiffTag.ROWSPERSTRIP, 20)
            page.SetField(TiffTag.XRESOLUTION, 200.0)
            page.SetField(TiffTag.YRESOLUTION, 200.0)
            page.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
            ' One scanline for each of the 20 rows set in IMAGELENGTH.
            For y = 0 To 19
                ' At one bit per pixel a row needs (width + 7) \ 8 bytes, for example 4 bytes for
                ' width 30. The VB bound is the last index, hence the - 1. Zero bits are white
                ' under MINISWHITE, so each page is blank.
                page.WriteScanline(New Byte((width + 7) \ 8 - 1) {}, y)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PageFilesAreMergedIntoOneMultiPageTiff()
        Dim book = Unique("book")
        WritePage(book, "p1.tif", 30)
        WritePage(book, "p2.tif", 40)
        ' The handlers take the resource keys, which they use to find the resource folder the
        ' pages were written under.
        Dim keys = AKeys(Of ResourceKeys).Instance
        Dim converter As New MultiPageTiffConverter()
        converter.AddImageHandler(New ImageFileHandler(book, "p1.tif", keys))
        converter.AddImageHandler(New ImageFileHandler(book, "p2.tif", keys))
        ' A page whose file is missing becomes a blank page.
        converter.AddImageHandler(New ImageFileHandler(book, "p3.tif", keys))

        Assert.True(converter.HasValidFilesToConvert)
        ' Convert returns the merged TIFF, and its bytes are read back below.
        Dim merged = converter.Convert().ToArray()

        ' TiffStream lets LibTiff read the merged bytes straight from memory instead of from a
        ' file.
        Using pages = Tiff.ClientOpen("merged", "r", New IO.MemoryStream(merged), New TiffStream())
            Dim widths As New List(Of Integer)
            ' Each pass reads the current page's directory; ReadDirectory moves to the next one
            ' and returns False after the last page.
            Do
                widths.Add(pages.GetField(TiffTag.IMAGEWIDTH)(0).ToInt())
                Assert.Equal(Compression.CCITTFAX4, CType(pages.GetField(TiffTag.COMPRESSION)(0).ToInt(), Compression))
            Loop While pages.ReadDirectory()
            ' The missing p3.tif comes out as a blank page 850 pixels wide, after the two written
            ' pages.
            Assert.Equal({30, 40, 850}, widths)
        End Using
        ' Once Convert has run, the converter reports no valid files left to convert.
        Assert.False(converter.HasValidFilesToConvert)
    End Sub

End Class
