Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read and record the receipt of a package.
''' </summary>
Public MustInherit Class AReceiptProvider

    Public MustOverride Function GetPackageReceipt(ePackageId As Integer) As Object
    Public MustOverride Sub RecordPackageId(package As IRequestPackage)

End Class
End Namespace
