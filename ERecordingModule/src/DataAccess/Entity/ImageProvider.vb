' Reads and deletes ePackage image rows through the entity context, and hands saving to a new
' ImageSqlProvider on each call. Each read opens its own context from Repository.GetContext,
' projects the needed columns, and builds EmbeddedDocument objects that are given this provider.
' Reads filter by package ID and optionally by document sequence. Removal finds packages by
' package number instead.
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain
Imports ERecordingModule.DataAccess.Sql
Imports Utilities

Namespace DataAccess.Entity
    Public Class ImageProvider
        Inherits AImageProvider

        Public Sub New()
            MyBase.New()
        End Sub
        Public Overrides Sub SaveImage(embeddedDocument As IEmbeddedDocument)
            Dim sqlProvider As New ImageSqlProvider
            sqlProvider.SaveImage(embeddedDocument)
        End Sub

        Public Overrides Function RetrieveDocumentsImages(ePackageId As Integer, documentSequence As Integer) As IEnumerable(Of IEmbeddedDocument)
            Dim list = New List(Of IEmbeddedDocument)
            Using dbContext = Repository.GetContext()

                ' The projection leaves out the Image column, so documents returned here carry no
                ' image bytes; RetrievePackageImages is the read that includes them.
                Dim imagesQ = (From image In dbContext.ePackageImages
                               Where image.ePackageID = ePackageId AndAlso image.DocumentSequence = documentSequence
                               Select image.ID, image.ImageType, PackageID = image.ePackageID, DocSequence = image.DocumentSequence, image.packageAnnotationsLoaded, image.UserAddedPages)
                ' The query runs as it is enumerated, so this loop must stay inside the Using
                ' block; returning imagesQ itself would leave it tied to a disposed context. No
                ' match gives an empty list, not Nothing.
                For Each imgItem In imagesQ

                    ' A null packageAnnotationsLoaded in the row becomes False.
                    Dim embeddedDocument = New EmbeddedDocument(Me) With
                        {
                            .Id = imgItem.ID,
                            .ePackageId = imgItem.PackageID,
                            .DocumentSequence = imgItem.DocSequence,
                            .DocumentType = CType(imgItem.ImageType, EmbeddedDocumentType),
                            .PackageAnnotationsLoaded = If(imgItem.packageAnnotationsLoaded, False),
                            .UserAddedPages = imgItem.UserAddedPages
                        }

                    list.Add(embeddedDocument)
                Next

            End Using
            Return list

        End Function
        Public Overrides Function RetrievePackageImages(ePackageId As Integer) As IEnumerable(Of IEmbeddedDocument)
            Dim list = New List(Of IEmbeddedDocument)
            Using dbContext = Repository.GetContext()

                ' This read pulls the Image column for every document of the package, so its cost
                ' grows with the package's total image size.
                Dim imagesQ = (From image In dbContext.ePackageImages
                               Where image.ePackageID = ePackageId
                               Select image.ID, image.ImageType, PackageID = image.ePackageID, image.DocumentSequence, image.Image, image.packageAnnotationsLoaded, image.UserAddedPages)
                For Each imgItem In imagesQ

                    Dim embeddedDocument = New EmbeddedDocument(Me) With
                        {
                            .Id = imgItem.ID,
                            .ePackageId = imgItem.PackageID,
                            .DocumentSequence = imgItem.DocumentSequence,
                            .DocumentType = CType(imgItem.ImageType, EmbeddedDocumentType),
                            .Image = imgItem.Image,
                            .PackageAnnotationsLoaded = If(imgItem.packageAnnotationsLoaded, False),
                            .UserAddedPages = imgItem.UserAddedPages
                        }

                    list.Add(embeddedDocument)
                Next

            End Using
            Return list

        End Function
        ''' <summary>
        ''' Removal is keyed by package number rather than ID; ignoreNewPackages keeps the images of
        ''' packages that are still only received.
        ''' </summary>
        Public Overrides Sub RemovePackageImages(ePackageNumber As String, Optional ignoreNewPackages As Boolean = False)
            Using dbContext = Repository.GetContext()
                ' With ignoreNewPackages False the status test drops out and every image of every
                ' package with that number goes. With True, images of Received packages stay. For
                ' example, a number shared by one Received package and one other package loses
                ' only the other package's images.
                Dim images = (From image In dbContext.ePackageImages
                              Join package In dbContext.ePackage On image.ePackageID Equals package.ePackageID
                              Where package.PackageNumber = ePackageNumber AndAlso Not (ignoreNewPackages AndAlso package.StatusID = StatusType.Received)
                              Select image).ToList()
                ' ToList fixed the rows before this loop, so DeleteObject only marks them and the
                ' single SaveChanges issues every delete; an empty list reaches SaveChanges with
                ' nothing to do.
                For Each image In images
                    dbContext.DeleteObject(image)
                Next
                dbContext.SaveChanges()
            End Using
        End Sub

    End Class
End Namespace
