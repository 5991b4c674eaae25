' Groups the images that make up one attached file together with its name, type, encoding,
' description and sequence. The image list is the single store: PrimaryImage and SecondaryImages
' are filtered views over it, chosen by each image's DocumentType. Dispose passes disposal on to
' every image that supports it, so disposing a file also releases the bytes its EmbeddedDocument
' images hold.
Imports System
Imports System.Resources
Imports System.Web
Namespace Domain

    ''' <summary>
    ''' This is an object for marshalling files from the server and converting them to the local files.
    ''' </summary>
    Public Class EmbeddedFile
        Implements IEmbeddedFile
        Implements IDisposable

        Public Sub New()

        End Sub

        Public ReadOnly Property PrimaryImage As IEmbeddedDocument Implements IEmbeddedFile.PrimaryImage
            Get
                If _embeddedDocuments.Count > 0 Then
                    ' FindIndex returns the first match, so when several images are marked Primary
                    ' only the earliest in list order is returned.
                    Dim idx As Integer = _embeddedDocuments.FindIndex(Function(img As IEmbeddedDocument) img.DocumentType = TypeDefinition.EmbeddedDocumentType.Primary)
                    If idx > -1 Then Return _embeddedDocuments(idx)
                End If

                ' Reached both when the list is empty and when no image is Primary, so callers
                ' must catch IndexOutOfRangeException or check DocumentImages first.
                Throw New IndexOutOfRangeException("The embedded images do not contain a object with DocumentType of Primary.")
            End Get
        End Property

        Public ReadOnly Property SecondaryImages As IEnumerable(Of IEmbeddedDocument) Implements IEmbeddedFile.SecondaryImages
            Get
                If _embeddedDocuments.Count > 0 Then
                    ' FindAll builds a new list, so adding to or removing from the returned
                    ' sequence does not change DocumentImages.
                    Dim idxs As List(Of IEmbeddedDocument) = _embeddedDocuments.FindAll(Function(img As IEmbeddedDocument) img.DocumentType = TypeDefinition.EmbeddedDocumentType.Secondary)
                    If idxs.Count > 0 Then Return idxs
                End If

                ' Returns an empty list instead of Nothing when there are no secondary images, so
                ' callers can enumerate the result directly.
                Return New List(Of IEmbeddedDocument)()
            End Get
        End Property

        Private _description As String = String.Empty
        Public Property Description As String Implements IEmbeddedFile.Description
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value
            End Set
        End Property

        Private _encodingType As String = String.Empty
        Public Property EncodingType As String Implements IEmbeddedFile.EncodingType
            Get
                Return _encodingType
            End Get
            Set(value As String)
                _encodingType = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty list, so both image views above work on a new instance; the setter
        ''' swaps in the caller's own list object.
        ''' </summary>
        Private _embeddedDocuments As New List(Of IEmbeddedDocument)()
        Public Property DocumentImages As List(Of IEmbeddedDocument) Implements IEmbeddedFile.DocumentImages
            Get
                Return _embeddedDocuments
            End Get
            Set(value As List(Of IEmbeddedDocument))
                _embeddedDocuments = value
            End Set
        End Property

        Private _fileName As String = String.Empty
        Public Property FileName As String Implements IEmbeddedFile.FileName
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
            End Set
        End Property

        Private _fileType As String = String.Empty
        Public Property FileType As String Implements IEmbeddedFile.FileType
            Get
                Return _fileType
            End Get
            Set(value As String)
                _fileType = value
            End Set
        End Property

        Private _id As String = String.Empty
        Public Property Id As String Implements IEmbeddedFile.Id
            Get
                Return _id
            End Get
            Set(value As String)
                _id = value
            End Set
        End Property

        Private _hasHelperImages As Boolean = False
        Public Property HasHelperImages As Boolean Implements IEmbeddedFile.HasHelperImages
            Get
                Return _hasHelperImages
            End Get
            Set(value As Boolean)
                _hasHelperImages = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at -1, whereas EmbeddedDocument.DocumentSequence starts at zero.
        ''' </summary>
        Private _documentSequence As Integer = -1
        Public Property DocumentSequence As Integer Implements IEmbeddedFile.DocumentSequence
            Get
                Return _documentSequence
            End Get
            Set(value As Integer)
                _documentSequence = value
            End Set
        End Property

#Region " IDisposable Support "
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' Disposed images stay in the list because it is not cleared, so later reads
                    ' of PrimaryImage still return them.
                    For Each embeddedDocument In _embeddedDocuments

                        If TypeOf embeddedDocument Is IDisposable Then
                            DirectCast(embeddedDocument, IDisposable).Dispose()
                        End If
                    Next
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

End Namespace
