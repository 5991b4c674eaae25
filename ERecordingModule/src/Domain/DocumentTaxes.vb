' Holds a document's optional deed, mortgage and public trust tax amounts, each Nothing when
' absent.
Namespace Domain
Public Class DocumentTaxes
    Implements IDocumentTaxes
    Public Property DeedTax As Decimal? Implements IDocumentTaxes.DeedTax

    Public Property MortgageTax As Decimal? Implements IDocumentTaxes.MortgageTax

    Public Property PublicTrustTax As Decimal? Implements IDocumentTaxes.PublicTrustTax
End Class
End Namespace
