' Three party shapes: IParty with id, type, location and unparsed name; IContactParty, which
' stands apart and is not an IParty; and IDocumentParty, which extends IParty with name parts, a
' settable FullNameFormat and a read-only FullName.
Imports ERecordingModule.TypeDefinition

Public Interface IParty
    Property Location As Domain.Location
    Property Id As Integer
    Property Type() As PartyType
    Property UnparsedName As String
End Interface

Public Interface IContactParty
    Property ContactName As String
    Property Location As Domain.Location
    Property Name As String
End Interface

Public Interface IDocumentParty
    Inherits IParty
    Property FirstName As String
    Property LastName As String
    Property MiddleName As String
    Property FullNameFormat As String
    ReadOnly Property FullName As String

End Interface
