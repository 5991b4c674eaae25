' Abstract contract for loading a package's documents, linking a package to its documents and
' resolving a department id that may be given as Nothing; derived classes supply the storage.
Option Strict On

Imports ERecordingModule.Domain

Namespace DataAccess
Public MustInherit Class ADocumentProvider

	Protected Sub New()

	End Sub

#Region "Public Methods"

	Public MustOverride Function GetPackageDocuments(ePackageId As Integer) As IEnumerable(Of IDocument)
	Public MustOverride Sub CreatePackageDocumentRelationship(package As IRequestPackage)
	Public MustOverride Function GetDepartment(ePackageDepartmentId As Integer?) As Integer

#End Region

End Class
End Namespace
