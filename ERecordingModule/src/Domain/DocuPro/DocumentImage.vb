' Describes one page image of a document: the owning document's id, its page number, and where its
' file lives as a relative path plus a file name. Each setter stores the value and raises
' PropertyChanged with the property's name for bound views.
Imports System.ComponentModel

Namespace Domain.DocuPro
    Public Class DocumentImage
        Implements IDocumentImage, INotifyPropertyChanged

        Private _documentId As Integer = 0

        Private _fileName As String = String.Empty

        Private _pageNumber As Integer = 0

        Private _relativePath As String = String.Empty

        Public Property DocumentId As Integer Implements IDocumentImage.DocumentId
            Get
                Return _documentId
            End Get
            Set(value As Integer)
                _documentId = value
                Me.NotifyPropertyChanged("DocumentId")
            End Set
        End Property

        Public Property FileName As String Implements IDocumentImage.FileName
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
                Me.NotifyPropertyChanged("FileName")
            End Set
        End Property

        ''' <summary>
        ''' When a document has several images, DocumentRecordingMerger walks page numbers from 1
        ''' upward, so a page numbered below 1 is skipped.
        ''' </summary>
        Public Property PageNumber As Integer Implements IDocumentImage.PageNumber
            Get
                Return _pageNumber
            End Get
            Set(value As Integer)
                _pageNumber = value
                Me.NotifyPropertyChanged("PageNumber")
            End Set
        End Property

        ''' <summary>
        ''' Passed together with FileName to ImageFileHandler when the merger builds a multi-page
        ''' TIFF.
        ''' </summary>
        Public Property RelativePath As String Implements IDocumentImage.RelativePath
            Get
                Return _relativePath
            End Get
            Set(value As String)
                _relativePath = value
                Me.NotifyPropertyChanged("RelativePath")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private Sub NotifyPropertyChanged(ByVal info As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub
    End Class
End Namespace
