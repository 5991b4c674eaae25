
''' <summary>
''' Describes an e-recording request as the rest of the module sees it: the requesting, receiving
''' and submitting parties, the IPackage contents, an IStatus, and the original XML with where it is
''' stored. It also carries workflow hooks: a state controller, a queue manager and the current
''' queue id. Further groups of fields cover receipts, queue timing, prior rejections on
''' resubmission and government-to-government transfers, and AddDocumentRejection attaches each
''' rejection to one document. Because it inherits IDisposable, whoever holds an instance should
''' dispose of it, and several counts and dates are nullable, so absent values must be handled.
''' </summary>
Public Interface IRequestPackage
    Inherits IEntityBase, IDisposable

    Property ePackageId As Integer 'PK Only in edevfiling for performance reasons. Does not appear in xml packets.
    Property RequestingParty As IRequestingParty
    Property ReceivingParty As IReceivingParty
    Property SubmittingParty As ISubmittingParty
    Property InternalAcctId As Integer
    Property VersionIdentifier As String
    Property Package As IPackage
    ReadOnly Property DateTimeOf As Date?
    Property Status As IStatus
    Property OriginalXmlRequest As String
    Property XmlRelativePath As String
    Property XmlFileName As String
    Property PackageNumber As String
    Property SubmitterName As String
    ReadOnly Property SubmittedViaText() As String
    Property DocumentCount As Integer?
    Property HasAnnotations As Boolean
    ReadOnly Property HasComments As Boolean
    ReadOnly Property HasRejectionHistory As Boolean
    Property IsRehydrated() As Boolean
    Property StateController As ERecordingStateController
    Property QueueManager() As IQueueManager
    Property CurrentQueueId As Integer?
    Property HasPriorRejection As Boolean

    Sub AddDocumentRejection(ByVal document As IERecordDocument, ByVal rejection As IRecordingError)
    Function GetStartingWorkflowId() As Integer


    Property Comments As String

    ' Manage Receipt  
    Property MaxPayment As Decimal?
    Property ReceiptMemo As String
    ReadOnly Property FeesMessage As String

    ' Manage Queue
    Property QueueDateTime As Date?
    Property SubmitterContactInfo As String

    'Manage Prior Rejection on successive Submissions
    Property PriorPackageNumber As String
    Property PreviousRejectionCount As Integer?
    ReadOnly Property PreviousRejectionMessage As String

    'Gov to Gov
    Property IsGovToGov As Boolean
    Property GovToGovePackageFileName As String

    Property IsProcessing As Boolean ' disable outer processing queue until the current one completes
End Interface
