' Describes one problem in a package's Status.Errors: either a plain error, possibly wrapping an
' exception, or a rejection reason. Message falls back to the wrapped exception's text when no
' message was set. IsRejection is forced True by any positive RejectionReasonId, and
' ERequestPackage.Validate uses that flag to decide which errors to drop.
' ERequestPackage.AddDocumentRejection sets PRIADocumentIndex to tie a rejection to a document's
' sequence.
Namespace Domain

    Public Class RecordingError
        Implements IRecordingError

        Private _message As String = String.Empty
        Private _exception As Exception
        Private _isRejection As Boolean
        Private _id As Integer = 0
        ''' <summary>
        ''' Nothing means the error is not tied to a particular document.
        ''' </summary>
        Private _priaDocIndex As Nullable(Of Integer) = Nothing
        Private _rejectionReasonId As Integer = 0
        Private _isSelected As Boolean = False
        ''' <summary>
        ''' Errors start active, while IsSelected starts False.
        ''' </summary>
        Private _isActive As Boolean = True
        Private _sortOrder As Integer = 0
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets or returns the raised type (if any) that precedes or is transformed into a RecordingError
        ''' </summary>
        Public Property Exception As System.Exception Implements IRecordingError.Exception
            Get
                Return _exception
            End Get
            Set(value As System.Exception)
                _exception = value
            End Set
        End Property

        Public Property Message As String Implements IRecordingError.Message
            Get
                ' The exception text is used only when the stored message is Nothing or empty.
                ' Assigning "" later brings the fallback back.
                If String.IsNullOrEmpty(_message) AndAlso Not _exception Is Nothing Then
                    Return _exception.Message
                End If
                Return _message
            End Get
            Set(value As String)
                ' The raw value is stored, so the getter's fallback is evaluated on each read, not
                ' fixed here.
                _message = value
            End Set
        End Property

        Public Property Id As Integer Implements IRecordingError.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Public Property PRIADocumentIndex As Nullable(Of Integer) Implements IRecordingError.PRIADocumentIndex
            Get
                Return _priaDocIndex
            End Get
            Set(ByVal value As Nullable(Of Integer))
                _priaDocIndex = value
            End Set
        End Property

        Public Property RejectionReasonId As Integer Implements IRecordingError.RejectionReasonId
            Get
                Return _rejectionReasonId
            End Get
            Set(ByVal value As Integer)
                _rejectionReasonId = value
            End Set
        End Property

        Public Property IsRejection As Boolean Implements IRecordingError.IsRejection
            Get
                'A refusal has an id other than ZERO otherwise if it is an error
                'it is always ZERO
                If RejectionReasonId > 0 Then
                    Return True
                End If

                ' Reached only when RejectionReasonId is zero or negative; then the stored flag
                ' decides. For example, with reason id 7, setting IsRejection to False still reads
                ' True.
                Return _isRejection
            End Get
            Set(ByVal value As Boolean)
                _isRejection = value
            End Set
        End Property

        Public Property IsSelected As Boolean Implements IRecordingError.IsSelected
            Get
                Return _isSelected
            End Get
            Set(ByVal value As Boolean)
                _isSelected = value
            End Set
        End Property

        Public Property IsActive As Boolean Implements IRecordingError.IsActive
            Get
                Return _isActive
            End Get
            Set(ByVal value As Boolean)
                _isActive = value
            End Set
        End Property

        Public Property SortOrder As Integer Implements IRecordingError.SortOrder
            Get
                Return _sortOrder
            End Get
            Set(value As Integer)
                _sortOrder = value
            End Set
        End Property


    End Class

End Namespace
