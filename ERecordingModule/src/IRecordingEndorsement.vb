''' <summary>
''' Endorsement data for a recorded document: recorder, instrument and receipt numbers, pages,
''' volume, fees and total. DateTimeRecordedText is read-only text beside the nullable
''' DateTimeRecorded.
''' </summary>
Public Interface IRecordingEndorsement
    Property CreatedByName As String
    Property InstrumentNumber As String
    Property ReceiptNumber As String
    Property Pages As Integer
    Property Volume As String
    Property DateTimeRecorded As Nullable(Of DateTime)
    ReadOnly Property DateTimeRecordedText As String
    Property VolumePage As String
    Property TotalAmount As Decimal
    Property RecordingFees As List(Of IFee)
    Property DocSequence As Integer
End Interface
