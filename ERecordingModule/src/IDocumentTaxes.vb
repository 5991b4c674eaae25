''' <summary>
''' Three optional tax amounts on a document; each can be Nothing.
''' </summary>
Public Interface IDocumentTaxes
    Property DeedTax As Nullable(Of Decimal)
    Property MortgageTax As Nullable(Of Decimal)
    Property PublicTrustTax As Nullable(Of Decimal)
End Interface
