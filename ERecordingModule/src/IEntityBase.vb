''' <summary>
''' Validation contract: Validate checks, IsValid and ValidityErrors report, AddErrorMessage formats
''' messages.
''' </summary>
Public Interface IEntityBase
    Function Validate() As Boolean
    ReadOnly Property IsValid As Boolean
    ReadOnly Property ValidityErrors As List(Of String)
    Sub AddErrorMessage(message As String, ParamArray args() As Object)
End Interface
