' Groups the enums the module uses to tag versions, packages, requests, responses, statuses,
' parties, filters, events, payments, stamps, aliases, embedded documents, validation and step
' progress. Every member has an explicit number, so reordering members does not change their
' values.
Namespace TypeDefinition

    ''' <summary>
    ''' With no zero member, an unassigned VersionType variable holds 0, which matches no name here;
    ''' the same holds for the other enums that lack a zero.
    ''' </summary>
    Public Enum VersionType
        [Version1] = 1
        [Version2] = 2
        [Version3] = 3
    End Enum


    Public Enum PackageType
        [Request] = 1
        [Response] = 2
    End Enum

    Public Enum ProcessType
        [WithXML] = 1
        [NoXML] = 2
    End Enum

    Public Enum RequestType
        [RecordDocuments] = 1
        [Status] = 2
        [FeeQuote] = 3
        [DocumentTypes] = 4
        [RetrieveRecordedPackage] = 5
        [RetrieveRejectedPackage] = 6
        [Other] = 7
        [DocumentTypesWithFees] = 8
    End Enum

    ''' <summary>
    ''' Numbers differ from RequestType's, for example DocumentTypesWithFees is 6 here but 8 there,
    ''' so do not convert between them by value.
    ''' </summary>
    Public Enum ResponseType
        [Status] = 1
        [DocumentTypes] = 2
        [RetrieveRecorded] = 3
        [RetrieveRejected] = 4
        [InitialDocumentStatus] = 5
        [DocumentTypesWithFees] = 6
    End Enum

    ''' <summary>
    ''' There is no 3, so casting the integer 3 gives an undefined StatusType.
    ''' </summary>
    Public Enum StatusType
        [Received] = 1
        [Accepted] = 2
        [Rejected] = 4
        [Error] = 5
        [Reset] = 6
    End Enum

    Public Enum PartyType
        [Grantor] = 1
        [Grantee] = 2
        [ReturnTo] = 3
        [eVendor] = 4
    End Enum

    ''' <summary>
    ''' Grouped by tens: 1–2 accepted, 20–23 pending, 30–31 rejected, 40 range only.
    ''' </summary>
    Public Enum PackageFilterType
        [None] = 0
        [AcceptedOnly] = 1
        [AcceptedWithinRange] = 2
        [PendingOnly] = 20
        [PendingWithinRange] = 21
        [PendingWithinRangeInQueue] = 22
        [PendingInQueue] = 23
        [RejectedOnly] = 30
        [RejectedWithinRange] = 31
        [RangeOnly] = 40
    End Enum

    ''' <summary>
    ''' None is 1, not 0, so the default value is not None.
    ''' </summary>
    Public Enum EventItemTypes
        [None] = 1
        [Document] = 2
        [Receipt] = 3
        [ErrorEvent] = 4
        [MarriageLicense] = 5
        [TorrensCertificates] = 6
        [eRecording] = 7
        [Title] = 8
    End Enum



    Public Enum PaymentType
        [ACH] = 1
        [Other] = 2
    End Enum

    Public Enum RelatedStampType
        [Book] = 0
        [Page] = 1
        [RecordDate] = 2
        [DocNumber] = 3
    End Enum

    Public Enum AliasType
        [FormerlyKnownAs] = 1
        [NowKnownAs] = 2
        [AlsoKnownAs] = 3
    End Enum

    Public Enum EmbeddedDocumentType
        [None] = 0
        [Primary] = 1
        [Secondary] = 2
    End Enum

    Public Enum MaritalStatusType
        [Married] = 1
    End Enum

    Public Enum ValidationFilterType
        All = 1
        Sorted = 2
        Active = 3
        SortedActive = 4
    End Enum

    Public Enum StepStatus
        Running = 1
        Completed = 2
        Failed = 3
        Cancelled = 4
    End Enum

End Namespace
