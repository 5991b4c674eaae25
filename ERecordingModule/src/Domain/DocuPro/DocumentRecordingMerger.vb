' Fills in the encoded image of each primary embedded document in an incoming package, after
' creating the package's endorsements. For every package document it finds the DocuPro document
' with the same sequence and picks an image source. When that source has files to convert, it
' stores the Base64 of the converted TIFF in EncodedFile. A stored binary image for the package is
' preferred; otherwise the DocuPro page files are combined into a multi-page TIFF.
Imports Utilities.Contracts
Imports Utilities.Imaging

Namespace Domain.DocuPro
    Public Class DocumentRecordingMerger
        ''' <summary>
        ''' Filled on the first ImageRetrievalFactory call from that image's package id, then reused
        ''' for every later call on this instance.
        ''' </summary>
        Private _embeddedImages As List(Of IEmbeddedDocument)
        Public Sub Merge(package As IRequestPackage)
            Dim documents As List(Of IDocument) = Repository.Documents.GetPackageDocuments(package.ePackageId)
            Repository.Endorsements.CreateEndorsementsForPackage(package, documents)
            For Each doc In package.Package.Documents
                ' May be Nothing when no DocuPro document has this sequence; ImageRetrievalFactory
                ' then falls back to an empty image list and returns a converter with no files.
                Dim docupro = documents.Find(Function(d) d.DocumentSequence = doc.Sequence)
                For Each edoc In doc.EmbeddedFile.DocumentImages
                    If edoc.DocumentType <> TypeDefinition.EmbeddedDocumentType.Primary Then
                        Continue For
                    End If
                    Dim tifImage = ImageRetrievalFactory(edoc, docupro)
                    If tifImage.HasValidFilesToConvert Then
                        Dim encoder As New Utilities.Imaging.ImageBase64Encoder
                        edoc.EncodedFile = encoder.Encode(tifImage.Convert)
                    End If
                Next
            Next
        End Sub

        Private Function ImageRetrievalFactory(embeddedImage As IEmbeddedDocument, document As IDocument) As ITiffConverter
            If _embeddedImages Is Nothing Then
                _embeddedImages = Repository.Images.RetrievePackageImages(embeddedImage.ePackageId)
            End If
            If _embeddedImages.Count > 0 Then
                Dim edoc = _embeddedImages.Find(Function(img) img.DocumentSequence = embeddedImage.DocumentSequence AndAlso
            img.DocumentType = TypeDefinition.EmbeddedDocumentType.Primary)
                If edoc IsNot Nothing Then
                    Return New BinaryTiffConverter(edoc.Image)
                End If
            End If
            Return createDocuProImageConverter(If(document Is Nothing, New List(Of IDocumentImage), document.Images))
        End Function

        Private Function createDocuProImageConverter(images As List(Of IDocumentImage)) As ITiffConverter
            Dim converter = New MultiPageTiffConverter
            ' With several images, pages 1 through the highest page number are added in order,
            ' gaps are skipped and the first match wins for a duplicate number: pages 3, 1 and 4
            ' are added as 1, 3, 4.
            If images.Count > 1 Then
                Dim highPage = (From qimage In images.AsQueryable Select qimage.PageNumber).Max()
                For pageNumber = 1 To highPage
                    Dim pageNumber1 = pageNumber
                    Dim currentImage = images.Find(Function(img) img.PageNumber = pageNumber1)
                    If currentImage IsNot Nothing Then
                        converter.AddImageHandler(New ImageFileHandler(currentImage.RelativePath, currentImage.FileName, Utilities.OptionKeys.AKeys(Of Utilities.OptionKeys.ResourceKeys).Instance))
                    End If
                Next
                Return converter
            ElseIf images.Count = 1 Then
                converter.AddImageHandler(New ImageFileHandler(images(0).RelativePath, images(0).FileName, Utilities.OptionKeys.AKeys(Of Utilities.OptionKeys.ResourceKeys).Instance))
            End If
            Return converter
        End Function
    End Class
End Namespace
