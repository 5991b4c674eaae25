Imports System.ComponentModel

Namespace Domain.DocuPro
    ''' <summary>
    ''' The book/page reference of a recorded document. Values default to empty strings, not
    ''' Nothing.
    ''' </summary>
    Public Class DocumentInstrument
        Implements IDocumentInstrument, INotifyPropertyChanged
        Private _book As String = String.Empty

        Private _page As String = String.Empty

        Private _documentId As Integer = 0

        Private _volCert As String = String.Empty

        ''' <summary>
        ''' Book and Page are strings, so comparisons and sorts on them are textual: "10" orders
        ''' before "9".
        ''' </summary>
        Public Property Book As String Implements IDocumentInstrument.Book
            Get
                Return _book
            End Get
            Set(value As String)
                ' Assigning Nothing stores Nothing, so the empty-string default holds only until a
                ' caller sets it that way.
                _book = value
                ' Each setter raises the event even when the new value equals the old one, so
                ' listeners see a change on every assignment.
                Me.NotifyPropertyChanged("Book")
            End Set
        End Property

        Public Property DocumentId As Integer Implements IDocumentInstrument.DocumentId
            Get
                Return _documentId
            End Get
            Set(value As Integer)
                _documentId = value
                ' The names passed here are literals, so renaming a property without changing its
                ' string leaves bound listeners watching a name that never fires.
                Me.NotifyPropertyChanged("DocumentId")
            End Set
        End Property

        Public Property Page As String Implements IDocumentInstrument.Page
            Get
                Return _page
            End Get
            Set(value As String)
                _page = value
                Me.NotifyPropertyChanged("Page")
            End Set
        End Property

        Public Property VolCert As String Implements IDocumentInstrument.VolCert
            Get
                Return _volCert
            End Get
            Set(value As String)
                _volCert = value
                Me.NotifyPropertyChanged("VolCert")
            End Set
        End Property

        ''' <summary>
        ''' With no handlers attached, RaiseEvent does nothing, so setters work without any
        ''' listener.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private Sub NotifyPropertyChanged(ByVal info As String)
            ' Handlers run synchronously on the caller's thread, so the setter returns only after
            ' every listener has finished.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub
    End Class

End Namespace
