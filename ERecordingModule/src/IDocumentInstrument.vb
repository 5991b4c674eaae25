''' <summary>
''' Book, page and VolCert reference strings for a document, keyed by DocumentId.
''' </summary>
Public Interface IDocumentInstrument
    Property DocumentId As Integer
    Property Book As String
    Property Page As String
    Property VolCert As String
End Interface
