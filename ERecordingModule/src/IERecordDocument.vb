''' <summary>
''' Document inside an e-recording package, carrying its codes, grantor and grantee parties,
''' return-to party, amounts, taxes, legals, related documents, endorsement and embedded file.
''' Inheriting IEntityBase brings validation and error messages, and IDisposable means holders
''' should dispose it. PublicTrustTaxAmount is read-only and non-nullable, so it always yields a
''' Decimal even where Taxes.PublicTrustTax is Nothing.
''' </summary>
Public Interface IERecordDocument
    Inherits IEntityBase, IDisposable
    Property Id As Integer
    Property Sequence As Integer
    Property Code As String
    Property InstrumentCode As String
    Property Grantors As List(Of IDocumentParty)
    Property Grantees As List(Of IDocumentParty)
    Property ReturnTo As IParty
    Property Consideration() As Nullable(Of Decimal)
    Property MortgageConsideration() As Nullable(Of Decimal)
    Property Taxes As IDocumentTaxes
    Property Legals As ILegal
    ReadOnly Property PublicTrustTaxAmount As Decimal

    Property RelatedDocuments As IEnumerable(Of IRelatedDocument)
    Property RecordingEndorsement As IRecordingEndorsement
    Property AssessorNumbers As List(Of IAssessorNumber)
    Property ActionItems As List(Of IActionItem)
    Property EmbeddedFile As IEmbeddedFile
    Property IsApproved As Nullable(Of Boolean)
    Property DepartmentFromPackage As Nullable(Of Integer)
    Property InternalNotes As String
    Property ExpectedFeesTotal As Nullable(Of Decimal)
    Property ExpectedFees As List(Of Domain.ExpectedFee)
    Property PriaFeeInputs As List(Of IDocumentFeeInput)

End Interface
