' Response entry with the same four members as IPriaRequest, ordered differently.
Imports ERecordingModule.TypeDefinition

Public Interface IPriaResponse
    Property Package() As IPackage
    Property SequenceIdentifier() As Integer
    Property Type() As String
    Property TypeOtherDescription() As String
End Interface
