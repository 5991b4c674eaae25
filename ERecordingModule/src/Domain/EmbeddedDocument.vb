' Represents one image of a filed document, holding its instrument details, sequence, package id
' and the image bytes. The bytes are resolved lazily on the first read of Image: first from the
' repository passed to the constructor, keyed by Id, then from EncodedFile through the AsArray
' extension, and the result is cached. Most setters raise PropertyChanged with the property's name
' so bound views can refresh. Dispose drops the cached bytes, the encoded text and the repository,
' after which Image reads Nothing unless new values are set.
Imports System.Web
Imports Utilities.Contracts
Imports Utilities.Extensions
Imports System

Namespace Domain
    ''' <summary>
    ''' This is an object for marshalling files from the server and converting them to the local files.
    ''' </summary>
    Public Class EmbeddedDocument
        Implements IEmbeddedDocument
        Implements IDisposable, ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The base64EncodeString for the file.
        ''' </summary>
        Private _encodedFile As String = String.Empty
        Public Property EncodedFile As String Implements IEmbeddedDocument.EncodedFile
            Get
                Return _encodedFile
            End Get
            Set(value As String)
                _encodedFile = value
                NotifyPropertyChanged("EncodedFile")
            End Set
        End Property

        Private _instrumentCode As String = String.Empty
        Public Property InstrumentCode As String Implements IEmbeddedDocument.InstrumentCode
            Get
                Return _instrumentCode
            End Get
            Set(value As String)
                _instrumentCode = value
                NotifyPropertyChanged("InstrumentCode")
            End Set
        End Property

        Private _instrumentName As String = String.Empty
        Public Property InstrumentName As String Implements IEmbeddedDocument.InstrumentName
            Get
                Return _instrumentName
            End Get
            Set(value As String)
                _instrumentName = value
                NotifyPropertyChanged("InstrumentName")
            End Set
        End Property

        Private _nonRecordable As Boolean
        Public Property NonRecordable As Boolean Implements IEmbeddedDocument.NonRecordable
            Get
                Return _nonRecordable
            End Get
            Set(value As Boolean)
                _nonRecordable = value
                NotifyPropertyChanged("NonRecordable")
            End Set
        End Property

        ''' <summary>
        ''' DocumentType decides whether EmbeddedFile treats this image as its primary image or as a
        ''' secondary one.
        ''' </summary>
        Private _documentType As TypeDefinition.EmbeddedDocumentType
        Public Property DocumentType As TypeDefinition.EmbeddedDocumentType Implements IEmbeddedDocument.DocumentType
            Get
                Return _documentType
            End Get
            Set(value As TypeDefinition.EmbeddedDocumentType)
                _documentType = value
                NotifyPropertyChanged("DocumentType")
            End Set
        End Property

        Private _image As Byte() = Nothing
        Property Image As Byte() Implements IEmbeddedDocument.Image
            Get
                ' The repository lookup runs only while nothing is cached, so Id must be set
                ' before the first read. Once bytes are cached, later changes to Id or EncodedFile
                ' do not refresh them. A lookup that yields Nothing falls through to the encoded
                ' text.
                If _image Is Nothing AndAlso _repository IsNot Nothing Then _image = _repository.FindBy(Id)
                ' Used when no repository was given or the repository returned Nothing; an empty
                ' EncodedFile leaves the result Nothing. Loading here does not raise
                ' PropertyChanged.
                If _image Is Nothing AndAlso Not String.IsNullOrEmpty(_encodedFile) Then _image = _encodedFile.AsArray
                Return _image
            End Get
            Set(value As Byte())
                ' Setting Nothing clears the cache, so the next read repeats the repository and
                ' encoded-text lookups.
                _image = value
                NotifyPropertyChanged("Image")
            End Set
        End Property

        Private _documentSequence As Integer = 0
        Property DocumentSequence As Integer Implements IEmbeddedDocument.DocumentSequence
            Get
                Return _documentSequence
            End Get
            Set(value As Integer)
                _documentSequence = value
                NotifyPropertyChanged("DocumentSequence")
            End Set
        End Property

        Private _ePackageId As Integer = 0
        Public Property ePackageId As Integer Implements IEmbeddedDocument.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
                NotifyPropertyChanged("ePackageId")
            End Set
        End Property

        Private _id As Integer = 0
        Property Id As Integer Implements IEmbeddedDocument.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
                NotifyPropertyChanged("Id")
            End Set
        End Property

        ''' <summary>
        ''' Unlike most properties here, this one, PageCount and UserAddedPages do not raise
        ''' PropertyChanged when set.
        ''' </summary>
        Private _packageAnnotationsLoaded As Boolean = False
        Public Property PackageAnnotationsLoaded As Boolean Implements IEmbeddedDocument.PackageAnnotationsLoaded
            Get
                Return _packageAnnotationsLoaded
            End Get
            Set(value As Boolean)
                _packageAnnotationsLoaded = value
            End Set
        End Property

        Private disposedValue As Boolean ' To detect redundant calls

        Private _repository As IRepository(Of Byte())

        ''' <summary>
        ''' Without a repository, Image can only come from EncodedFile or from a direct assignment.
        ''' </summary>
        Public Sub New()
            ' Do Nothing
        End Sub

        Public Sub New(repository As IRepository(Of Byte()))
            ' Make sure that the repository has a value.
            If repository Is Nothing Then Throw New NullReferenceException("The repository object must have a value to instantiate a EmbededDocument.")
            _repository = repository
        End Sub


        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only managed references are cleared, and disposedValue then turns further calls into
            ' no-ops.
            If Not Me.disposedValue Then
                If disposing Then
                    _encodedFile = Nothing
                    _image = Nothing
                    _repository = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub


#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region


        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
        Private Sub NotifyPropertyChanged(info As String)
            ' Raised on every set, even when the new value equals the old one. With no handlers
            ' attached, RaiseEvent does nothing.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(info))
        End Sub

        Private _PageCount As Integer
        Public Property PageCount As Integer Implements IEmbeddedDocument.PageCount
            Get
                Return _PageCount
            End Get
            Set(value As Integer)
                _PageCount = value
            End Set
        End Property

        Private _UserAddedPages As String
        Public Property UserAddedPages As String Implements IEmbeddedDocument.UserAddedPages
            Get
                Return _UserAddedPages
            End Get
            Set(value As String)
                _UserAddedPages = value
            End Set
        End Property
    End Class
End Namespace
