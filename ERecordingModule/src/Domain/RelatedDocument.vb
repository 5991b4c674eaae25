' Points to another recorded document by book, page and document number, and carries a list of
' related stamps. Strings start empty and the stamp list starts as an empty list. The list setter
' stores the reference it is given, so later changes to that list show up here.
Namespace Domain

    Public Class RelatedDocument
        Implements IRelatedDocument

        Private _relatedBook As String = String.Empty
        Private _relatedDocnumber As String = String.Empty
        Private _relatedPage As String = String.Empty
        ''' <summary>
        ''' Created empty so stamps can be added without a Nothing check.
        ''' </summary>
        Private _relatedStamps As List(Of IRelatedStamp) = New List(Of IRelatedStamp)()

        Public Property RelatedBook As String Implements IRelatedDocument.RelatedBook
            Get
                Return _relatedBook
            End Get
            Set(value As String)
                _relatedBook = value
            End Set
        End Property

        Public Property RelatedDocNumber As String Implements IRelatedDocument.RelatedDocNumber
            Get
                Return _relatedDocnumber
            End Get
            Set(value As String)
                _relatedDocnumber = value
            End Set
        End Property

        Public Property RelatedPage As String Implements IRelatedDocument.RelatedPage
            Get
                Return _relatedPage
            End Get
            Set(ByVal value As String)
                _relatedPage = value
            End Set
        End Property

        Public Property RelatedStamps As List(Of IRelatedStamp) Implements IRelatedDocument.RelatedStamps
            Get
                Return _relatedStamps
            End Get
            Set(value As List(Of IRelatedStamp))
                _relatedStamps = value
            End Set
        End Property

#Region "Client Specific"

#End Region

    End Class

End Namespace
