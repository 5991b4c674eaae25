''' <summary>
''' Wraps one assessor number as a single string value.
''' </summary>
Public Interface IAssessorNumber
    Property Value As String

End Interface
