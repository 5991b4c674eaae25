' Holds one incoming recording request and tracks its progress: the parties, the wrapped package
' and its documents, source XML details, queue position, status errors and rejection history.
' Assigning QueueManager subscribes UpdateQueueId to its MoveToNextQueueCompleted event, so each
' completed queue move writes CurrentQueueId; Dispose removes that subscription.
' AddDocumentRejection adds errors to the lazily created Status. Validate then either clears those
' rejection errors or turns every status error into a message. PreviousRejectionCount is filled on
' first read by following prior package numbers through the repository, and the
' HasRejectionHistory and PreviousRejectionMessage properties build on it.
Imports System.ComponentModel

Namespace Domain

    Public Class ERequestPackage
        Inherits AEntityBase
        Implements IRequestPackage
        Implements IDisposable
        Implements INotifyPropertyChanged


        Private _receivingParty As IReceivingParty
        Private _requestingParty As IRequestingParty
        Private _submittingParty As ISubmittingParty
        Private _versionIdentifier As String = String.Empty
        Private _package As IPackage
        Private _dateTimeOf As Nullable(Of Date)
        ''' <summary>
        ''' Integer fields initialised with Nothing start at 0, so an unset account or package id
        ''' reads as 0, not as missing.
        ''' </summary>
        Private _internalAcctId As Integer = Nothing
        Private _statusType As IStatus
        Private _originalXml As String = String.Empty
        ''' <summary>
        ''' Backs the IsRehydrated property; nothing else in the class reads it.
        ''' </summary>
        Private _isProcessed As Boolean = False
        Private _ePackageId As Integer = Nothing
        Private _xmlFileName As String = String.Empty
        Private _xmlRelativePath As String = String.Empty
        Private _packageNumber As String = String.Empty
        Private _submitterName As String = String.Empty
        ''' <summary>
        ''' While a manager is assigned, its MoveToNextQueueCompleted event holds a reference to
        ''' this package. The QueueManager setter and Dispose are the only places that detach it.
        ''' </summary>
        Private _queueManager As IQueueManager = Nothing
        Private _currentQueueId As Nullable(Of Integer) = Nothing
        Private _documentCount As Nullable(Of Integer) = Nothing
        Private _hasAnnotations As Boolean = False
        ''' <summary>
        ''' Nothing converts to False for a Boolean, so this starts False like _hasAnnotations.
        ''' </summary>
        Private _hasPriorRejection As Boolean = Nothing
        Private _comments As String = String.Empty
        Private _maxPayment As Nullable(Of Decimal) = Nothing
        Private _priorPackageNumber As String = String.Empty
        ''' <summary>
        ''' Nothing here means the count has not been computed yet. The PreviousRejectionCount
        ''' getter uses that to decide when to query.
        ''' </summary>
        Private _previousRejectionCount As Nullable(Of Integer) = Nothing
        ''' <summary>
        ''' Shown by RequestingPartyUnparsedName whenever the requesting party's name is blank.
        ''' </summary>
        Private Const requesting_party_fallback_name As String = "[Unknown Submitter]"
        Private _queueDateTime As Nullable(Of Date)

        Public Property ePackageId As Integer Implements IRequestPackage.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
            End Set
        End Property

        Public Property QueueDateTime As Date? Implements IRequestPackage.QueueDateTime
            Get
                Return _queueDateTime
            End Get
            Set(value As Date?)
                _queueDateTime = value
            End Set
        End Property

        Public Property SubmitterContactInfo As String Implements IRequestPackage.SubmitterContactInfo

        Public Property ReceivingParty As IReceivingParty Implements IRequestPackage.ReceivingParty
            Get
                Return _receivingParty
            End Get
            Set(value As IReceivingParty)
                _receivingParty = value
            End Set
        End Property

        Public Property RequestingParty As IRequestingParty Implements IRequestPackage.RequestingParty
            Get
                Return _requestingParty
            End Get
            Set(value As IRequestingParty)
                _requestingParty = value
                ' RequestingPartyUnparsedName is derived from this party, so bound views are told
                ' to re-read it. No change notice is raised for RequestingParty itself.
                NotifyPropertyChanged("RequestingPartyUnparsedName")
            End Set
        End Property

        Public Property SubmittingParty As ISubmittingParty Implements IRequestPackage.SubmittingParty
            Get
                Return _submittingParty
            End Get
            Set(value As ISubmittingParty)
                _submittingParty = value
            End Set
        End Property

        Public Property VersionIdentifier As String Implements IRequestPackage.VersionIdentifier
            Get
                Return _versionIdentifier
            End Get
            Set(value As String)
                _versionIdentifier = value
            End Set
        End Property

        Public ReadOnly Property RequestingPartyUnparsedName As String
            Get
                ' Requires RequestingParty to be assigned. A Nothing, empty or whitespace-only
                ' UnparsedName yields the fallback constant instead.
                Return If(String.IsNullOrWhiteSpace(Me.RequestingParty.UnparsedName), requesting_party_fallback_name, Me.RequestingParty.UnparsedName)
            End Get
        End Property

        Public ReadOnly Property DateTimeOf As Date? Implements IRequestPackage.DateTimeOf
            Get
                ' There is no setter; the value comes only from the constructors, and
                ' SubmittedViaText reads it.
                Return _dateTimeOf
            End Get
        End Property

        Public Property InternalAcctId As Integer Implements IRequestPackage.InternalAcctId
            Get
                Return _internalAcctId
            End Get
            Set(value As Integer)
                _internalAcctId = value
            End Set
        End Property

        Public Property Package As IPackage Implements IRequestPackage.Package
            Get
                Return _package
            End Get
            Set(value As IPackage)
                _package = value
            End Set
        End Property

        Public Property Status As IStatus Implements IRequestPackage.Status
            Get
                ' Created on first read, so callers such as Validate and AddDocumentRejection can
                ' use Status.Errors without a Nothing check. A Nothing assigned through the setter
                ' is replaced on the next read.
                If _statusType Is Nothing Then
                    _statusType = New Status()
                End If
                Return _statusType
            End Get
            Set(value As IStatus)
                _statusType = value
            End Set
        End Property

        Public Property IsRehydrated As Boolean Implements IRequestPackage.IsRehydrated
            Get
                Return _isProcessed
            End Get
            Set(value As Boolean)
                _isProcessed = value
            End Set
        End Property

        Public Property OriginalXmlRequest As String Implements IRequestPackage.OriginalXmlRequest
            Get
                Return _originalXml
            End Get
            Set(value As String)
                _originalXml = value
            End Set
        End Property

        Public Property XmlFileName As String Implements IRequestPackage.XmlFileName
            Get
                Return _xmlFileName
            End Get
            Set(value As String)
                _xmlFileName = value
            End Set
        End Property

        Public Property XmlRelativePath As String Implements IRequestPackage.XmlRelativePath
            Get
                Return _xmlRelativePath
            End Get
            Set(value As String)
                _xmlRelativePath = value
            End Set
        End Property

        Public Property PackageNumber As String Implements IRequestPackage.PackageNumber
            Get
                Return _packageNumber
            End Get
            Set(value As String)
                _packageNumber = value
            End Set
        End Property

        Public Property SubmitterName As String Implements IRequestPackage.SubmitterName
            Get
                Return _submitterName
            End Get
            Set(value As String)
                _submitterName = value
            End Set
        End Property

        Public Property DocumentCount As Integer? Implements IRequestPackage.DocumentCount
            Get
                Return _documentCount
            End Get
            Set(value As Integer?)
                _documentCount = value
            End Set
        End Property

        Public Property HasAnnotations As Boolean Implements IRequestPackage.HasAnnotations
            Get
                Return _hasAnnotations
            End Get
            Set(value As Boolean)
                _hasAnnotations = value
            End Set
        End Property

        Public Property QueueManager As IQueueManager Implements IRequestPackage.QueueManager
            Get
                Return _queueManager
            End Get
            Set(value As IQueueManager)
                ' Detaches the previous manager first, so a replaced manager no longer moves
                ' CurrentQueueId or keeps this package referenced.
                If _queueManager IsNot Nothing Then
                    RemoveHandler _queueManager.MoveToNextQueueCompleted, AddressOf UpdateQueueId
                End If
                _queueManager = value
                ' From here on every completed queue move on the new manager runs UpdateQueueId.
                AddHandler _queueManager.MoveToNextQueueCompleted, AddressOf UpdateQueueId
            End Set
        End Property

        Public Property HasPriorRejection As Boolean Implements IRequestPackage.HasPriorRejection
            Get
                Return _hasPriorRejection
            End Get
            Set(value As Boolean)
                _hasPriorRejection = value
            End Set
        End Property

        Public Property PriorPackageNumber As String Implements IRequestPackage.PriorPackageNumber
            Get
                Return _priorPackageNumber
            End Get
            Set(value As String)
                _priorPackageNumber = value
            End Set
        End Property

        Public Property ReceiptMemo As String Implements IRequestPackage.ReceiptMemo

        Public Property CurrentQueueId As Integer? Implements IRequestPackage.CurrentQueueId
            Get
                Return _currentQueueId
            End Get
            Set(value As Integer?)
                _currentQueueId = value
            End Set
        End Property

        Public Property IsGovToGov As Boolean Implements IRequestPackage.IsGovToGov

        Public Property GovToGovePackageFileName As String Implements IRequestPackage.GovToGovePackageFileName

        Friend Property StateController As ERecordingStateController Implements IRequestPackage.StateController

        Public Overrides Function Validate() As Boolean

            ' A package with no documents keeps allApproved True, so it validates and its
            ' rejection errors are removed.
            Dim valid = True
            Dim allApproved = True

            'If we have an attempted (not previously) rejected document then we need to
            'see if all refused documents have subsequent approved documents
            For Each doc As IERecordDocument In Me.FindDocuments()

                ' A single document whose IsApproved is False or has no value is enough to fail
                ' the whole package.
                If doc.IsApproved.HasFalseOrNullValue() Then
                    allApproved = False
                End If

            Next

            If allApproved Then

                ' Only errors reporting IsRejection are removed, so other recording errors stay in
                ' Status after a successful validation.
                Status.Errors.RemoveAll(Function(er As IRecordingError) er.IsRejection)
            Else

                valid = False

                ' Every remaining status error becomes its own message, rejections or not. For
                ' example, two errors plus the summary line add three messages.
                For Each [error] As IRecordingError In Status.Errors
                    AddErrorMessage("Package# {0} cannot be processed due to {1}", PackageNumber, [error].Message)
                Next

                AddErrorMessage("Documents within this Package are not approved.")
            End If

            Return valid

        End Function

        ''' <summary>
        ''' Adds a rejection to the particular Document referenced within this Package
        ''' </summary>
        ''' <param name="document"></param>
        ''' <param name="rejection"></param>
        Public Sub AddDocumentRejection(document As IERecordDocument, rejection As IRecordingError) Implements IRequestPackage.AddDocumentRejection

            ' Package must be assigned. The document is matched by Id, and if it is not in
            ' Package.Documents the rejection is silently ignored.
            Dim existingDoc As IERecordDocument = Package.Documents.Find(Function(d) d.Id = document.Id)

            If Not existingDoc Is Nothing Then
                ' The error records the passed document's Sequence. This index is the only link
                ' between the package-wide error and that document.
                rejection.PRIADocumentIndex = document.Sequence

                'Add a reason for refusal to this particular document
                Status.Errors.Add(rejection)
                'Assign the status to refused for this particular document
                Status.Description = TypeDefinition.StatusType.Rejected
            End If

        End Sub

        Private Sub UpdateQueueId(sender As Object, e As QueueWorkflowEventArgs)

            ' Events without a current queue leave CurrentQueueId at its last value rather than
            ' clearing it.
            If e.CurrentQueue IsNot Nothing Then
                CurrentQueueId = e.CurrentQueue.Id
            End If

        End Sub

        Sub New(id As Integer, packageReceived As Date?)
            ' Chains to the date constructor first, so DateTimeOf is set before the id.
            Me.New(packageReceived)
            _ePackageId = id
            NotifyPropertyChanged("SubmittedViaText")
        End Sub

        Sub New(packageReceived As Date?)
            ' DateTimeOf has no setter, so constructing with a date is the only way to give a
            ' package its received time.
            _dateTimeOf = packageReceived
            NotifyPropertyChanged("SubmittedViaText")
        End Sub

        Sub New()
            'ONLY for testing
        End Sub

        Public Function GetStartingWorkflowId() As Integer Implements IRequestPackage.GetStartingWorkflowId

        End Function

        Public Property Comments As String Implements IRequestPackage.Comments
            Get
                Return _comments
            End Get
            Set(value As String)
                _comments = value
                ' HasComments is derived from this field, so bound views are told to re-evaluate
                ' it.
                NotifyPropertyChanged("HasComments")
            End Set
        End Property

        ''' <summary>
        ''' Reads this object's Comments.
        ''' </summary>
        Public ReadOnly Property HasComments As Boolean Implements IRequestPackage.HasComments
            Get
                ' Whitespace-only comments count as none.
                Return Not String.IsNullOrWhiteSpace(Me._comments)
            End Get
        End Property

        Public ReadOnly Property SubmittedViaText As String Implements IRequestPackage.SubmittedViaText
            Get
                Dim text As String

                ' For example, a package received on a Tuesday at 14:05 reads "Submitted on
                ' Tuesday at 2:05 PM via" plus the submitter name. Day and AM/PM text follow the
                ' current culture. SubmittingParty must be assigned in both branches.
                If Me.DateTimeOf.HasValue Then
                    text = $"Submitted on {Me.DateTimeOf.Value.ToString("dddd")} at {Me.DateTimeOf.Value.ToString("h:mm tt")} via {SubmittingParty.UnparsedName}"
                Else
                    text = $"Submitted via {SubmittingParty.UnparsedName}"
                End If

                Return text
            End Get
        End Property

        Public Property MaxPayment As Decimal? Implements IRequestPackage.MaxPayment
            Get
                Return _maxPayment
            End Get
            Set(value As Decimal?)
                _maxPayment = value
            End Set
        End Property

        Public Property PreviousRejectionCount As Integer? Implements IRequestPackage.PreviousRejectionCount
            Get
                ' Computed once and cached. Assigning Nothing through the setter forces a fresh
                ' lookup on the next read.
                If Not _previousRejectionCount.HasValue Then
                    ' In Visual Basic a Nothing string compares equal to String.Empty, so a
                    ' missing prior number also gives 0 without a database call.
                    If _priorPackageNumber = String.Empty Then
                        _previousRejectionCount = 0
                    Else
                        ' For example, prior number P2, whose record names P1, whose record names
                        ' no prior, gives 1 + 1 + 0 = 2.
                        _previousRejectionCount = getPreviousRejections(_priorPackageNumber)
                    End If
                End If
                Return _previousRejectionCount
            End Get
            Set(value As Integer?)
                _previousRejectionCount = value
            End Set
        End Property

        Public ReadOnly Property HasRejectionHistory As Boolean Implements IRequestPackage.HasRejectionHistory
            Get
                Dim prevRejectionCount = PreviousRejectionCount
                ' Also False when the getter produced 0.
                Return prevRejectionCount.HasValue AndAlso prevRejectionCount.Value > 0
            End Get
        End Property

        Public ReadOnly Property PreviousRejectionMessage As String Implements IRequestPackage.PreviousRejectionMessage
            Get
                ' For example, a count of 2 produces "View Rejection History (2)".
                Return "View Rejection History (" & PreviousRejectionCount & ")"
            End Get
        End Property

        ''' <summary>
        ''' Counts how many packages lie along the prior-package chain, using one query per link. It
        ''' ends only when a link has no prior number or is not found in the repository.
        ''' </summary>
        Private Function getPreviousRejections(packageNumber As String) As Integer

            ' If maps a Nothing argument to an empty string, so both Nothing and "" count as the
            ' end of the chain.
            Dim count = If(If(packageNumber, "") = "", 0, 1)

            If count > 0 Then
                ' CStr of a Nothing lookup result stays Nothing, which ends the recursion at the
                ' next call.
                count += getPreviousRejections(CStr(getPriorPackage(packageNumber)))
            End If

            Return count

        End Function

        Private Function getPriorPackage(packageNumber As String) As Object
            ' Each lookup opens and disposes its own context. FirstOrDefault runs the query before
            ' Using disposes the context, and it returns Nothing when no package has that number.
            Using context = Repository.GetContext()
                Return (From packages In context.ePackage
                        Where packages.PackageNumber = packageNumber
                        Select packages.PriorPackageNumber).FirstOrDefault()
            End Using
        End Function

        Public Property IsProcessing As Boolean Implements IRequestPackage.IsProcessing

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private Sub NotifyPropertyChanged(info As String)
            ' The name passed must match a property name exactly, or bound views will not refresh
            ' that property.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

        Public ReadOnly Property FeesMessage As String Implements IRequestPackage.FeesMessage
            Get
                ' With C formatting, 25.5 renders as "$25.50" under a US culture; the currency
                ' symbol follows the current culture. A missing MaxPayment renders as "N/A".
                Return $"Maximum Acceptable Fees: {If(MaxPayment Is Nothing, "N/A", $"{MaxPayment:C}")}"
            End Get
        End Property

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' The package is disposed and released only when it implements IDisposable;
                    ' any other package object is kept.
                    If TypeOf Me._package Is IDisposable Then
                        CType(Me._package, IDisposable).Dispose()
                        Me._package = Nothing
                    End If
                    ' Releases the possibly large original XML text without waiting for the object
                    ' itself to be collected.
                    Me.OriginalXmlRequest = String.Empty
                    ' Detaching here stops the queue manager from keeping this package alive and
                    ' from updating it after disposal.
                    If _queueManager IsNot Nothing Then RemoveHandler _queueManager.MoveToNextQueueCompleted, AddressOf UpdateQueueId
                    ' Forces a full blocking collection, waits for finalizers, then collects
                    ' again. This runs on every first Dispose call.
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    GC.Collect()

                End If
            End If
            ' Set even when disposing is False, so any later call does nothing.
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
