''' <summary>
''' Extends a party with a contact name, type and value, plus read-only display text.
''' </summary>
Public Interface IRequestingParty
    Inherits IParty

    Property ContactName As String
    Property ContactType As String
    Property ContactValue As String

    ReadOnly Property ContactDisplay As String

End Interface
