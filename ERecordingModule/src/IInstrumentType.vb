''' <summary>
''' Instrument type lookup with code, name, nullable active and e-recorded flags, and workflow
''' schema id.
''' </summary>
Public Interface IInstrumentType
    Property Id As Integer
    Property Code As String
    Property Name As String
    Property Active As Nullable(Of Boolean)
    Property eRecorded As Nullable(Of Boolean)
    Property WorkflowSchemaId As Integer

End Interface
