' Describes a response package that is tied to the request it answers and carries its XML as an
' XElement.
Imports ERecordingModule.TypeDefinition


Public Interface IResponsePackage

    Property VersionIdentifier As String
    Property Package As IPackage
    Property PackageNumber As String
    Property DateTimeOf As Date?
    ReadOnly Property DateTimeOfText As String
    Property ResponseType As ResponseType
    Property ResponseXml As XElement
    ''' <summary>
    ''' Unlike a request's IStatus, this is a bare StatusType with no error list.
    ''' </summary>
    Property Status As StatusType
    Property OriginalRequest As IRequestPackage
    Property ePackageId As Integer

End Interface
