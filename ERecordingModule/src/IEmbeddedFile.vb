''' <summary>
''' Embedded file with its metadata and a settable list of document images; PrimaryImage and
''' SecondaryImages are read-only, unlike DocumentImages.
''' </summary>
Public Interface IEmbeddedFile
    ReadOnly Property PrimaryImage As IEmbeddedDocument

    ReadOnly Property SecondaryImages As IEnumerable(Of IEmbeddedDocument)

    Property FileType As String
    Property Id As String
    Property FileName As String
    Property EncodingType As String
    Property Description As String
    Property DocumentSequence As Integer
    Property DocumentImages As List(Of IEmbeddedDocument)
    Property HasHelperImages As Boolean
End Interface
