''' <summary>
''' Pairs a StatusType value with the recording errors that go with it.
''' </summary>
Public Interface IStatus
    Property Description As [TypeDefinition].StatusType
    Property Errors As List(Of IRecordingError)
End Interface
