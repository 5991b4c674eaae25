' Loads the document images of an embedded file for a request package and then checks that one of
' them is the primary (recordable) document. A package id of 0 means images come only from the XML
' elements held by the processor. Otherwise, stored images are looked up by package id and
' document sequence. If none are found, the images are parsed from the XML and each is saved under
' that package id. Parsing marks each element Primary or Secondary from its non-recordable
' indicator. Missing indicators, missing elements and a missing primary image are all reported
' through HandleError.
Imports ERecordingModule

Namespace Version2
Public Class EmbeddedDocumentFilter
    Inherits AProcessor

    Private _embeddedFile As IEmbeddedFile

    Public Overrides Sub Process()
        If _requestPackage.ePackageId = 0 Then
            searchForImagesInOriginalXml()
        Else
            ' The lookup key is the package id together with this embedded file's document
            ' sequence, so images stored for other documents of the same package are not returned.
            Dim searchedDocImages As IEnumerable(Of IEmbeddedDocument) = Repository.Images.RetrieveDocumentsImages(_requestPackage.ePackageId, _embeddedFile.DocumentSequence)

            ' An empty or missing lookup result falls back to the XML. The loop then saves every
            ' image currently in DocumentImages, each stamped with the package id, not only the
            ' ones just parsed.
            If searchedDocImages Is Nothing OrElse searchedDocImages.Count <= 0 Then
                searchForImagesInOriginalXml()

                For Each docImage As IEmbeddedDocument In _embeddedFile.DocumentImages
                    docImage.ePackageId = _requestPackage.ePackageId
                    Repository.Images.SaveImage(docImage)
                Next
            End If

            ' After a fallback the lookup result is empty, so AddRange adds nothing. When stored
            ' images were found, they are appended to whatever the list already held.
            If searchedDocImages IsNot Nothing Then
                _embeddedFile.DocumentImages.AddRange(searchedDocImages)
            End If
        End If

        'Getting images filtered by type
        Dim recordableDocImage As IEmbeddedDocument = _embeddedFile.DocumentImages.Find(Function(docImage) docImage.DocumentType = TypeDefinition.EmbeddedDocumentType.Primary)

        ' The check runs on every path, including after stored images were loaded, so stored data
        ' without a Primary image is also reported.
        If recordableDocImage Is Nothing Then
            HandleError(New Exception("This Package must have an embedded file that is recordable."))
        End If
    End Sub

    Private Sub searchForImagesInOriginalXml()
        ' The query is deferred. Count runs it once, and For Each runs it again, so the documents
        ' changed and added in the loop are the ones made by that second run. Each element gives
        ' one document: its text is the encoded file, the _Code and RecordableDocumentType
        ' attributes give the instrument code and name, and the document sequence comes from the
        ' embedded file.
        Dim typedAttributes = From xml In _xmlElement
                              Select New With {.document = New Domain.EmbeddedDocument With {.EncodedFile = xml.Value, _
                                                                                             .InstrumentCode = xml.@_Code, _
                                                                                             .InstrumentName = xml.@RecordableDocumentType, _
                                                                                             .DocumentSequence = _embeddedFile.DocumentSequence}, _
                                               .nonRecordable = xml.@_DocumentNonRecordableIndicator}

        If typedAttributes.Count > 0 Then
            For Each attr In typedAttributes
                ' If HandleError returns, processing goes on. Nothing compared to "Y" is False in
                ' Visual Basic, so such an element ends up as a Primary document.
                If attr.nonRecordable Is Nothing Then
                    HandleError(New Exception("The Package has an undefined recordable document. Attribute @_DocumentNonRecordableIndicator is missing."))
                End If

                ' Only the exact value "Y" counts as non-recordable. "N", "y" or any other text
                ' makes the document recordable, for example "y" gives Primary.
                attr.document.NonRecordable = (attr.nonRecordable = "Y")

                If attr.document.NonRecordable Then
                    ' A single non-recordable element is enough to set HasHelperImages. It is
                    ' never reset here.
                    _embeddedFile.HasHelperImages = True
                    attr.document.DocumentType = TypeDefinition.EmbeddedDocumentType.Secondary
                Else
                    attr.document.DocumentType = TypeDefinition.EmbeddedDocumentType.Primary
                End If

                _embeddedFile.DocumentImages.Add(attr.document)
            Next
        Else
            HandleError(New Exception("The Package is missing the embedded document image file (Encoded value)."))
        End If
    End Sub

    ''' <summary>
    ''' Stores the embedded file whose DocumentImages list this filter fills. The package goes to
    ''' the base processor.
    ''' </summary>
    Sub New(ByVal embeddedFile As IEmbeddedFile, ByVal package As IRequestPackage)
        MyBase.New(package)
        _embeddedFile = embeddedFile
    End Sub

End Class
End Namespace
