' Holds one recorded document of an e-recording package as a bindable object: every property
' setter stores its value and then raises PropertyChanged with the property's name, so bound views
' refresh after each change. The document carries its page images and fee transactions as lists,
' and TotalAmount adds up those fees. RecordedDate is the one property with logic. On both set and
' get it rebuilds the value through date and time text, so its time part keeps only the precision
' chosen by the use_long_time_format option.
Imports System.ComponentModel

Namespace Domain.DocuPro
    Public Class Document
        Implements IDocument, INotifyPropertyChanged
        Private _consideration As Decimal?
        Private _mortgageAmount As Decimal?

        Private _createdByName As String = String.Empty

        Private _createdById As Integer?

        Private _ePackageId As Integer = 0

        Private _eRecorded As Boolean?
        Private _id As Integer = 0

        ''' <summary>
        ''' Starts as an empty list rather than Nothing, so a new document's Images can be
        ''' enumerated without a null check; the setter replaces this reference.
        ''' </summary>
        Private _images As List(Of IDocumentImage) = New List(Of IDocumentImage)

        Private _instrument As IDocumentInstrument

        Private _instrumentId As Integer = 0

        Private _number As String = String.Empty

        Private _pages As Integer?

        Private _receiptId As Integer = 0
        Private _receiptNumber As String = String.Empty

        Private _recordedDate As Date?
        ''' <summary>
        ''' Starts empty so TotalAmount returns 0 on a new document instead of failing on a Nothing
        ''' sequence.
        ''' </summary>
        Private _transactions As List(Of IFee) = New List(Of IFee)
        Private _documentSequence As Integer = 0

        Public Property Consideration As Decimal? Implements IDocument.Consideration
            Get
                Return _consideration
            End Get
            Set(value As Decimal?)
                _consideration = value
                ' The string must match the property name exactly, since listeners use it to know
                ' which property changed; renaming a property means renaming its string too.
                Me.NotifyPropertyChanged("Consideration")
            End Set
        End Property

        Public Property MortgageAmount As Decimal? Implements IDocument.MortgageAmount
            Get
                Return _mortgageAmount
            End Get
            Set(value As Decimal?)
                _mortgageAmount = value
                Me.NotifyPropertyChanged("MortgageAmount")
            End Set
        End Property


        Public Property CreatedByName As String Implements IDocument.CreatedByName
            Get
                Return _createdByName
            End Get
            Set(value As String)
                _createdByName = value
                Me.NotifyPropertyChanged("CreatedByName")
            End Set
        End Property


        Public Property CreatorID As Integer? Implements IDocument.CreatorID
            Get
                Return _createdById
            End Get
            Set(value As Integer?)
                _createdById = value
                Me.NotifyPropertyChanged("CreatorID")
            End Set
        End Property

        Public Property ePackageId As Integer Implements IDocument.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
                Me.NotifyPropertyChanged("ePackageId")
            End Set
        End Property

        Public Property eRecorded As Boolean? Implements IDocument.eRecorded
            Get
                Return _eRecorded
            End Get
            Set(value As Boolean?)
                _eRecorded = value
                Me.NotifyPropertyChanged("eRecorded")
            End Set
        End Property

        Public Property Id As Integer Implements IDocument.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
                Me.NotifyPropertyChanged("Id")
            End Set
        End Property

        Public Property Images As IEnumerable(Of IDocumentImage) Implements IDocument.Images
            Get
                Return _images
            End Get
            Set(value As IEnumerable(Of IDocumentImage))
                ' The caller's sequence itself is stored, not a copy, and the getter hands back
                ' that same object.
                _images = value
                Me.NotifyPropertyChanged("Images")
            End Set
        End Property

        Public Property Instrument As IDocumentInstrument Implements IDocument.Instrument
            Get
                Return _instrument
            End Get
            Set(value As IDocumentInstrument)
                _instrument = value
                Me.NotifyPropertyChanged("Instrument")
            End Set
        End Property

        Public Property InstrumentID As Integer Implements IDocument.InstrumentID
            Get
                Return _instrumentId
            End Get
            Set(value As Integer)
                _instrumentId = value
                Me.NotifyPropertyChanged("InstrumentID")
            End Set
        End Property

        Public Property Number As String Implements IDocument.Number
            Get
                Return _number
            End Get
            Set(value As String)
                _number = value
                Me.NotifyPropertyChanged("Number")
            End Set
        End Property

        Public Property Pages As Integer? Implements IDocument.Pages
            Get
                Return _pages
            End Get
            Set(value As Integer?)
                _pages = value
                Me.NotifyPropertyChanged("Pages")
            End Set
        End Property

        Public Property ReceiptNumber As String Implements IDocument.ReceiptNumber
            Get
                Return _receiptNumber
            End Get
            Set(value As String)
                _receiptNumber = value
                Me.NotifyPropertyChanged("ReceiptNumber")
            End Set
        End Property

        Public Property ReceiptId As Integer Implements IDocument.ReceiptId
            Get
                Return _receiptId
            End Get
            Set(value As Integer)
                _receiptId = value
                Me.NotifyPropertyChanged("ReceiptId")
            End Set
        End Property

        Public Property RecordedDate As Date? Implements IDocument.RecordedDate
            Get
                ' A missing date is returned as Nothing without consulting the option.
                If Not _recordedDate.HasValue Then
                    Return Nothing
                End If
                ' Each read re-reads the option, turns the value into its short date text plus its
                ' short or long time text, parses that back, and writes the result into the field
                ' without raising PropertyChanged. Fractional seconds are always dropped. In a
                ' culture such as en-US the short time also drops seconds, so 14:07:36.250 reads
                ' as 14:07:00, or as 14:07:36 when the option is "yes". Because the truncated
                ' value is stored back, switching the option to the long format later cannot
                ' restore seconds already dropped.
                If Repository.Options.GetValueFromOptions("use_long_time_format") = "yes" Then
                    _recordedDate = CDate(_recordedDate.Value.ToShortDateString() & " " & _recordedDate.Value.ToLongTimeString())
                Else
                    _recordedDate = CDate(_recordedDate.Value.ToShortDateString() & " " & _recordedDate.Value.ToShortTimeString())
                End If
                Return _recordedDate
            End Get
            Set(value As Date?)
                ' The setter applies the same truncation before storing, so the field already
                ' holds the reduced value; the formatting and the CDate parsing both use the
                ' current culture, which keeps the round trip consistent.
                If value.HasValue Then
                    If Repository.Options.GetValueFromOptions("use_long_time_format") = "yes" Then
                        _recordedDate = CDate(value.Value.ToShortDateString() & " " & value.Value.ToLongTimeString())
                    Else
                        _recordedDate = CDate(value.Value.ToShortDateString() & " " & value.Value.ToShortTimeString())
                    End If
                Else
                    _recordedDate = value
                End If

                Me.NotifyPropertyChanged("RecordedDate")
            End Set
        End Property

        Public Property TransactionFees As IEnumerable(Of IFee) Implements IDocument.TransactionFees
            Get
                Return _transactions
            End Get
            Set(value As IEnumerable(Of IFee))
                _transactions = value
                Me.NotifyPropertyChanged("TransactionFees")
            End Set
        End Property

        Public Property DocumentSequence As Integer Implements IDocument.DocumentSequence
            Get
                Return _documentSequence
            End Get
            Set(value As Integer)
                _documentSequence = value
                Me.NotifyPropertyChanged("DocumentSequence")
            End Set
        End Property

        Public Function TotalAmount() As Decimal Implements IDocument.TotalAmount
            Dim total = 0D
            ' Adds up Amount over TransactionFees, read through the property so the sequence last
            ' set is used. Fees of 10.00 and 2.50 give 12.50; no fees give 0.
            For Each fee In Me.TransactionFees
                total += fee.Amount
            Next
            Return total
        End Function

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private Sub NotifyPropertyChanged(ByVal info As String)
            ' RaiseEvent does nothing when no handler is attached, so setters behave the same on
            ' an unbound document.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub
    End Class
End Namespace
