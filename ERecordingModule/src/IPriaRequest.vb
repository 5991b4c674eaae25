' Request entry wrapping one package, with type text, other-type description and sequence number.
Imports ERecordingModule.TypeDefinition

Public Interface IPriaRequest
    Property Type() As String
    Property TypeOtherDescription() As String
    Property SequenceIdentifier() As Integer
    Property Package() As IPackage
End Interface
