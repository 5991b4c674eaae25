' Abstract base for package image storage: subclasses implement saving, removing and retrieving
' embedded documents, and the base supplies the read side of IRepository(Of Byte()). A lookup
' parses the key as an integer image ID and reads the matching Image column from ePackageImages
' through a context from Repository.GetContext(). The indexer only reads; its setter always throws
' and points callers to SaveImage.
Imports Utilities.Contracts

Public MustInherit Class AImageProvider
    Implements IRepository(Of Byte())

    Public MustOverride Sub SaveImage(embeddedDocument As IEmbeddedDocument)

    Public MustOverride Sub RemovePackageImages(ePackageNumber As String, Optional ignoreNewPackages As Boolean = False)

    Public MustOverride Function RetrieveDocumentsImages(ePackageId As Integer, documentSequence As Integer) As IEnumerable(Of IEmbeddedDocument)

    Public MustOverride Function RetrievePackageImages(packageId As Integer) As IEnumerable(Of IEmbeddedDocument)

    Public Function FindBy(key As Object) As Byte() Implements IRepository(Of Byte()).FindBy
        Dim imageId As Integer = 0
        ' CStr accepts a string or a number, so "42" and 42 both give image 42; a non-numeric key
        ' such as "abc" skips the database entirely and returns Nothing.
        If Integer.TryParse(CStr(key), imageId) Then
            Dim imageBytes As Byte()
            Using context As brateno_eRecordingEntities = Repository.GetContext()
                ' FirstOrDefault runs the query while the context is still open and yields Nothing
                ' when no row has that ID.
                imageBytes = (From imageData In context.ePackageImages
                              Where imageData.ID = imageId
                              Select imageData.Image).FirstOrDefault()
            End Using
            If imageBytes IsNot Nothing Then
                Return imageBytes
            End If
        End If
        Return Nothing
    End Function

    Public Property Item(key As Object) As Byte() Implements IRepository(Of Byte()).Item
        Get
            Return FindBy(key)
        End Get
        Set(value As Byte())
            Throw New NotImplementedException("Storing the Image Byte() is not implemented in this manner, use Repository.Images.SaveImage().")
        End Set
    End Property
End Class
