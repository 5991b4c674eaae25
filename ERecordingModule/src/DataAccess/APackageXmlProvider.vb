Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read and remove a package's original XML.
''' </summary>
Public MustInherit Class APackageXmlProvider

    Public MustOverride Function GetXmlForPackage(package As IRequestPackage) As String
    Friend MustOverride Sub RemoveXmlPackage(package As IRequestPackage)

End Class
End Namespace
