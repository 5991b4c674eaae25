Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes make the recording endorsements of a package's documents.
''' </summary>
Public MustInherit Class AEndorsementProvider

    Public MustOverride Sub CreateEndorsementsForPackage(package As IRequestPackage, docuProDocuments As List(Of IDocument))

End Class
End Namespace
