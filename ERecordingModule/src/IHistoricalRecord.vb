' History entry for a package status event with time, user, workstation and details; StatusType
' and Title have no setter, unlike StatusId.
Imports ERecordingModule.TypeDefinition

Public Interface IHistoricalRecord
    Property Id As Integer
    Property StatusId As Integer
    ReadOnly Property StatusType As StatusType
    Property ePackageId As Integer
    Property EventDateTime As Date
    Property UserId As Integer
    ReadOnly Property Title As String
    Property Details As String
    Property Workstation As String
End Interface
