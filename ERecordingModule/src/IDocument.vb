''' <summary>
''' Recorded document with its number, recording date, pages, money amounts, creator, receipt and
''' package links, instrument reference, images and transaction fees. Nullable fields can be
''' Nothing. TotalAmount is a function rather than a property, so callers read it but cannot assign
''' it.
''' </summary>
Public Interface IDocument
    Property Id As Integer
    Property Number As String
    Property InstrumentID As Integer
    Property RecordedDate As Nullable(Of Date)
    Property Pages As Nullable(Of Integer)
    Property Consideration As Nullable(Of Decimal)
    Property MortgageAmount As Nullable(Of Decimal)
    Property CreatorID As Nullable(Of Integer)
    Property CreatedByName As String
    Property eRecorded As Nullable(Of Boolean)
    Property ePackageId As Integer
    Property ReceiptId As Integer
    Property ReceiptNumber As String
    Property Instrument As IDocumentInstrument
    Property DocumentSequence As Integer
    Property Images As IEnumerable(Of IDocumentImage)
    Property TransactionFees As IEnumerable(Of IFee)

    Function TotalAmount() As Decimal
End Interface
