''' <summary>
''' Extends a party with a code, customer id, payment type and padded vendor string.
''' </summary>
Public Interface ISubmittingParty
    Inherits IParty


    Property Code As String
    Property CustomerId As Integer
    Property PaymentType As String
    ReadOnly Property PaddedVendor() As String

End Interface
