' Holds one recordable document within a package: its codes, amounts, parties, legal description,
' related records, action items and attached file, and decides whether the document may proceed.
' Approval is layered. The IsApproved getter masks a stored True as False while any action item is
' unvalidated, and Validate relies on that masked value both for its early exit and for its final
' approval check. Validate reports each problem through AddErrorMessage and keeps going, so one
' call can collect several messages. The attached file is created on its first read, and Dispose
' releases it when it is disposable.
Imports System.Web

Imports ERecordingModule.TypeDefinition
Imports Utilities.Contracts
Namespace Domain

    Public Class ERecordDocument
        Inherits AEntityBase
        Implements IERecordDocument
        Implements IDisposable

        Private _code As String = String.Empty
        Public Property Code As String Implements IERecordDocument.Code
            Get
                Return _code
            End Get
            Set(value As String)
                _code = value
            End Set
        End Property

        Private _consideration As Nullable(Of Decimal)
        Public Property Consideration As Decimal? Implements IERecordDocument.Consideration
            Get
                Return _consideration
            End Get
            Set(value As Decimal?)
                _consideration = value
            End Set
        End Property

        Public Property MortgageConsideration As Decimal? Implements IERecordDocument.MortgageConsideration

        ''' <summary>
        ''' _taxes starts as a DocumentTaxes instance, so Taxes is not Nothing on a new document.
        ''' </summary>
        Private _taxes As New DocumentTaxes
        Public Property Taxes As IDocumentTaxes Implements IERecordDocument.Taxes
            Get
                Return _taxes
            End Get
            Set(value As IDocumentTaxes)
                ' DirectCast accepts only a DocumentTaxes or Nothing; any other IDocumentTaxes
                ' implementation throws InvalidCastException here.
                _taxes = DirectCast(value, DocumentTaxes)
            End Set
        End Property

        ''' <summary>
        ''' Backs InstrumentCode, and PublicTrustTaxAmount also reads this field directly.
        ''' </summary>
        Private _instrumentType As String = String.Empty
        Public Property InstrumentCode As String Implements IERecordDocument.InstrumentCode
            Get
                Return _instrumentType
            End Get
            Set(value As String)
                _instrumentType = value
            End Set
        End Property

        ''' <summary>
        ''' Setting either party list replaces the whole list object, so callers still holding the
        ''' old list no longer see this document's changes.
        ''' </summary>
        Private _grantees As New List(Of IDocumentParty)()
        Public Property Grantees() As List(Of IDocumentParty) Implements IERecordDocument.Grantees
            Get
                Return _grantees
            End Get
            Set(value As List(Of IDocumentParty))
                _grantees = value
            End Set
        End Property

        Private _grantors As New List(Of IDocumentParty)()
        Public Property Grantors() As List(Of IDocumentParty) Implements IERecordDocument.Grantors
            Get
                Return _grantors
            End Get
            Set(value As List(Of IDocumentParty))
                _grantors = value
            End Set
        End Property


        Private _id As Integer = 0
        Public Property Id As Integer Implements IERecordDocument.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Private _sequence As Integer = 0
        Public Property Sequence As Integer Implements IERecordDocument.Sequence
            Get
                Return _sequence
            End Get
            Set(value As Integer)
                _sequence = value
            End Set
        End Property

        Private _returnTo As IParty
        Public Property ReturnTo() As IParty Implements IERecordDocument.ReturnTo
            Get
                Return _returnTo
            End Get
            Set(value As IParty)
                _returnTo = value
            End Set
        End Property

        Private _legal As ILegal
        Public Property Legals As ILegal Implements IERecordDocument.Legals
            Get
                Return _legal
            End Get
            Set(value As ILegal)
                _legal = value
            End Set
        End Property

        Private _recordingEndorsement As IRecordingEndorsement
        Public Property RecordingEndorsement() As IRecordingEndorsement Implements IERecordDocument.RecordingEndorsement
            Get
                Return _recordingEndorsement
            End Get
            Set(value As IRecordingEndorsement)
                _recordingEndorsement = value
            End Set
        End Property

        Private _relatedDocuments As New List(Of IRelatedDocument)()
        Public Property RelatedDocuments() As IEnumerable(Of IRelatedDocument) Implements IERecordDocument.RelatedDocuments
            Get
                Return _relatedDocuments
            End Get
            Set(value As IEnumerable(Of IRelatedDocument))
                _relatedDocuments = value
            End Set
        End Property

        Private _assessorNumber As New List(Of IAssessorNumber)
        Public Property AssessorNumbers() As List(Of IAssessorNumber) Implements IERecordDocument.AssessorNumbers
            Get
                Return _assessorNumber
            End Get
            Set(value As List(Of IAssessorNumber))
                _assessorNumber = value
            End Set
        End Property

        Private _actionItems As New List(Of IActionItem)
        Public Property ActionItems As List(Of IActionItem) Implements IERecordDocument.ActionItems
            Get
                Return _actionItems
            End Get
            Set(value As List(Of IActionItem))
                _actionItems = value
            End Set
        End Property

        Private _embeddedFile As IEmbeddedFile
        Public Property EmbeddedFile As IEmbeddedFile Implements IERecordDocument.EmbeddedFile
            Get
                ' Lazily creates an empty EmbeddedFile, so this getter does not return Nothing;
                ' assigning Nothing only clears the field until the next read recreates one.
                ' Dispose works on the field, so a file that was never read is never created just
                ' to be disposed.
                If _embeddedFile Is Nothing Then _embeddedFile = New Domain.EmbeddedFile
                Return _embeddedFile
            End Get
            Set(value As IEmbeddedFile)
                _embeddedFile = value
            End Set
        End Property

        Private _isApproved As Nullable(Of Boolean)
        Public Property IsApproved As Nullable(Of Boolean) Implements IERecordDocument.IsApproved
            Get
                ' A stored True reads as False while any action item is not validated; the stored
                ' value is kept. A Nothing value is left as Nothing.
                If _isApproved Then
                    Return If((Not AllActionItemsApproved), False, _isApproved)
                End If

                Return _isApproved
            End Get
            Set(value As Nullable(Of Boolean))
                _isApproved = value
            End Set
        End Property

        Public ReadOnly Property AllActionItemsApproved As Boolean
            Get
                ' All returns True for an empty list, so a document with no action items counts as
                ' fully approved. An item whose IsValidated is Nothing counts as not approved, the
                ' same as False.
                Return ActionItems.All(Function(x) x.IsValidated.HasValue AndAlso x.IsValidated.Value)
            End Get
        End Property

        ''' <summary>
        ''' Starts at -1 rather than Nothing, so HasValue is True on a new instance until a caller
        ''' sets it.
        ''' </summary>
        Private _departmentFromPackage As Nullable(Of Integer) = -1
        Public Property DepartmentFromPackage As Nullable(Of Integer) Implements IERecordDocument.DepartmentFromPackage
            Get
                Return _departmentFromPackage
            End Get
            Set(value As Nullable(Of Integer))
                _departmentFromPackage = value
            End Set
        End Property

        Public Property ExpectedFeesTotal As Decimal? Implements IERecordDocument.ExpectedFeesTotal
        Public Property ExpectedFees As List(Of ExpectedFee) Implements IERecordDocument.ExpectedFees
        Public Property InternalNotes As String Implements IERecordDocument.InternalNotes
        Public Property PriaFeeInputs As List(Of IDocumentFeeInput) Implements IERecordDocument.PriaFeeInputs

        Public ReadOnly Property PublicTrustTaxAmount As Decimal Implements IERecordDocument.PublicTrustTaxAmount
            Get
                ' Looked up through the repository with the current instrument code on every read
                ' and not cached here, so changing InstrumentCode changes the amount returned.
                Return Repository.Taxes.GetPublicTaxAmount(_instrumentType)
            End Get
        End Property

        'Determines if the document is valid.
        Public Overrides Function Validate() As Boolean
            'If document is marked as approved return true
            If IsApproved IsNot Nothing AndAlso IsApproved = True Then
                ' IsApproved reads False while any action item is unvalidated. So this early exit
                ' is taken only when the document is approved and every item is validated.
                Return True
            End If

            'Continue to TLP rules.
            Dim isValid As Boolean = True
            ' Every action item is checked rather than stopping at the first failure, and each
            ' failing item adds its own message naming Sequence and its Title. For example, three
            ' items with one unvalidated give one item message.
            For Each item In ActionItems
                If item.IsValidated.HasFalseOrNullValue Then
                    isValid = False
                    AddErrorMessage("The document @ index:{0} has an invalid item (Action {1}).", Sequence.ToString, item.Title)
                End If
            Next

            ' This reads the masked getter, so a stored True with unvalidated items is judged here
            ' by the False it returns rather than by the stored value.
            If IsApproved.HasFalseOrNullValue Then
                isValid = False
                AddErrorMessage("The document @ index:{0} has not been approved or disapproved.", Sequence.ToString)
            End If

            Return isValid
        End Function

#Region " IDisposable Support "
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' disposedValue turns repeat calls into no-ops. Only the embedded file is released,
            ' and only when it implements IDisposable, which the EmbeddedFile created by the
            ' getter does.
            If Not Me.disposedValue Then
                If disposing Then
                    If TypeOf _embeddedFile Is IDisposable Then
                        DirectCast(_embeddedFile, IDisposable).Dispose()
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
End Namespace
