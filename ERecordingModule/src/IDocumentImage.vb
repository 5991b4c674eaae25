''' <summary>
''' One page image of a document, found by relative path and file name.
''' </summary>
Public Interface IDocumentImage
    Property DocumentId As Integer
    Property RelativePath As String
    Property FileName As String
    Property PageNumber As Integer
End Interface
