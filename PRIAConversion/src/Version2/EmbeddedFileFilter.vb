' Turns each embedded-file XML element into an EmbeddedFile tied to the current document's
' sequence, then hands that element's DOCUMENT children to an EmbeddedDocumentFilter built for
' that file. The query is deferred, so Count and the loop each build new objects, and only the
' loop's instances reach the child filters. With no elements it reports an error through
' HandleError instead.
Imports ERecordingModule
Imports ERecordingModule.Domain

Namespace Version2
    ''' <summary>
    ''' The structure of a PRIA Package must include at least one of 
    ''' Embedded Files where each Embedded File holds a specific Document
    ''' </summary>
    Public Class EmbeddedFileFilter
        Inherits AProcessor

        Private _document As IERecordDocument

        Public Overrides Sub Process()
            Dim currentFile As IEmbeddedFile = Nothing
            Dim processor As AProcessor


            ' Each attribute maps onto one EmbeddedFile property, and DocumentSequence is read
            ' from _document when the query runs, so _document must already be set, which the
            ' constructor does.
            Dim embeddedFiles = From xml In _xmlElement
                            Select New With {.EmbeddedFile = New EmbeddedFile() With {.Id = xml.@ID, _
                                                                                      .FileName = xml.@EmbeddedFileName, _
                                                                                      .FileType = xml.@EmbeddedFileType, _
                                                                                      .EncodingType = xml.@FileEncodingType, _
                                                                                      .Description = xml.@FileDescription, _
                                                                                      .DocumentSequence = _document.Sequence}, _
                                             .DocumentQuery = xml.<DOCUMENT>}

            If embeddedFiles.Count > 0 Then
                For Each fileQuery In embeddedFiles
                    currentFile = fileQuery.EmbeddedFile
                    processor = New EmbeddedDocumentFilter(currentFile, _requestPackage)
                    processor.Process(fileQuery.DocumentQuery.AsQueryable)
                Next

                ' Only the file from the last pass of the loop is stored on the document; with two
                ' files, both are processed but only the second is kept here.
                _document.EmbeddedFile = currentFile
            Else
                HandleError(New Exception("This Package must have an embedded file."))
            End If
        End Sub

        Public Sub New(ByVal document As IERecordDocument, ByVal package As IRequestPackage)
            MyBase.New(package)

            _document = document
        End Sub

    End Class
End Namespace
