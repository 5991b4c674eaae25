''' <summary>
''' Recording error or rejection, optionally tied to a document index, with any exception plus
''' selection, active and sort state.
''' </summary>
Public Interface IRecordingError

    Property Id As Integer
    Property Message As String
    Property PRIADocumentIndex As Integer?
    Property RejectionReasonId As Integer
    Property Exception As Exception
    Property IsRejection As Boolean
    Property IsSelected As Boolean
    Property IsActive As Boolean
    Property SortOrder As Integer
End Interface
