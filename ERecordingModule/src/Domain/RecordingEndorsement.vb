' Holds what a completed recording produced for one document: the creating user, the recording
' time, page count, fee lines and total, volume and page, instrument and receipt numbers, and the
' document's sequence. DateTimeRecordedText is the only derived member; everything else is stored
' as given. Strings start empty, numbers start at zero, and the fee list starts as an empty list.
Namespace Domain

    Public Class RecordingEndorsement
        Implements IRecordingEndorsement

        Private _createdById As Integer = 0
        Private _createdByName As String = String.Empty
        Private _dateTimeRecorded As Nullable(Of Date)
        Private _pages As Integer = 0
        ''' <summary>
        ''' Created empty so fee lines can be added right away. The setter stores whatever list
        ''' reference it receives.
        ''' </summary>
        Private _recordingFees As List(Of IFee) = New List(Of IFee)
        ''' <summary>
        ''' Nothing converts to 0 for a Decimal.
        ''' </summary>
        Private _totalAmount As Decimal = Nothing
        Private _volume As String = String.Empty
        Private _volumePage As String = String.Empty
        Private _instrumentNumber As String = String.Empty
        Private _receiptNumber As String = String.Empty
        Private _docSequence As Integer = 0

        Public Property CreatedByName As String Implements IRecordingEndorsement.CreatedByName
            Get
                Return _createdByName
            End Get
            Set(value As String)
                _createdByName = value
            End Set
        End Property

        Public Property DateTimeRecorded As Date? Implements IRecordingEndorsement.DateTimeRecorded
            Get
                Return _dateTimeRecorded
            End Get
            Set(ByVal value As Date?)
                _dateTimeRecorded = value
            End Set
        End Property

        Public ReadOnly Property DateTimeRecordedText As String Implements IRecordingEndorsement.DateTimeRecordedText
            Get
                If _dateTimeRecorded.HasValue Then
                    ' The pattern gives zero-padded month, day and 12-hour hour, so 9 in the
                    ' morning renders as "09" followed by minutes, seconds and an AM/PM designator
                    ' from the current culture.
                    Return _dateTimeRecorded.Value.ToString("MM/dd/yyyy hh:mm:ss tt")
                End If
                ' An unrecorded endorsement gives Nothing rather than an empty string, so callers
                ' must check for Nothing before using the text.
                Return Nothing
            End Get
        End Property

        Public Property Pages As Integer Implements IRecordingEndorsement.Pages
            Get
                Return _pages
            End Get
            Set(ByVal value As Integer)
                _pages = value
            End Set
        End Property

        Public Property RecordingFees As List(Of IFee) Implements IRecordingEndorsement.RecordingFees
            Get
                Return _recordingFees
            End Get
            Set(value As List(Of IFee))
                _recordingFees = value
            End Set
        End Property

        ''' <summary>
        ''' Stored independently. Nothing here recalculates it from RecordingFees or keeps the two
        ''' in step.
        ''' </summary>
        Public Property TotalAmount As Decimal Implements IRecordingEndorsement.TotalAmount
            Get
                Return _totalAmount
            End Get
            Set(ByVal value As Decimal)
                _totalAmount = value
            End Set
        End Property

        Public Property Volume As String Implements IRecordingEndorsement.Volume
            Get
                Return _volume
            End Get
            Set(ByVal value As String)
                _volume = value
            End Set
        End Property

        Public Property VolumePage As String Implements IRecordingEndorsement.VolumePage
            Get
                Return _volumePage
            End Get
            Set(ByVal value As String)
                _volumePage = value
            End Set
        End Property

        Public Property InstrumentNumber As String Implements IRecordingEndorsement.InstrumentNumber
            Get
                Return _instrumentNumber
            End Get
            Set(ByVal value As String)
                _instrumentNumber = value
            End Set
        End Property

        Public Property ReceiptNumber As String Implements IRecordingEndorsement.ReceiptNumber
            Get
                Return _receiptNumber
            End Get
            Set(ByVal value As String)
                _receiptNumber = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to 0 and is stored as given; nothing here matches it against a document.
        ''' </summary>
        Public Property DocSequence As Integer Implements IRecordingEndorsement.DocSequence
            Get
                Return _docSequence
            End Get
            Set(value As Integer)
                _docSequence = value
            End Set
        End Property


    End Class

End Namespace
