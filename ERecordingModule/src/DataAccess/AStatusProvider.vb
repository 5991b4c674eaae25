Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read a package's status.
''' </summary>
Public MustInherit Class AStatusProvider

    Public MustOverride Function GetPackageStatus(packageId As Integer) As IStatus

End Class
End Namespace
