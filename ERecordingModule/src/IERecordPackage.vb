''' <summary>
''' Top-level e-recording package: its type and version string, the request, and the requesting,
''' receiving and submitting parties.
''' </summary>
Public Interface IERecordPackage
    Property PackageType As TypeDefinition.PackageType
    Property VersionIdentifier As String
    'REQUEST
    Property Request As IRequest
    'REQUESTING_PARTY
    Property RecordingParty As IRequestingParty
    'RECEIVING_PARTY
    Property BrateNoParty As IReceivingParty
    'SUBMITTING_PARTY
    Property RecordingVendor As ISubmittingParty

End Interface
