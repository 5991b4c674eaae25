' One embedded image of a package document, carried as an encoded string or as raw bytes, with
' page count, instrument code and name, and flags for non-recordable documents and loaded
' annotations.
Imports ERecordingModule.TypeDefinition

Public Interface IEmbeddedDocument
    Property DocumentType() As EmbeddedDocumentType
    Property EncodedFile() As String
    Property Id As Integer
    Property ePackageId As Integer
    Property Image() As Byte()
    Property DocumentSequence As Integer
    Property InstrumentCode As String
    Property InstrumentName As String
    Property NonRecordable As Boolean
    Property PackageAnnotationsLoaded As Boolean
    Property PageCount() As Integer
    Property UserAddedPages As String
End Interface
