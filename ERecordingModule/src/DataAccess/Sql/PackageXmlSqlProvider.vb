' Removes a package's stored request XML by deleting every ePackageXML row that matches the
' package's id. A package without such rows is left unchanged.
Imports ERecordingModule.Domain
Imports System.Data

Namespace DataAccess.Sql
Friend Class PackageXmlSqlProvider
    Inherits ADataHelper


    Public Sub DeletePackagesXml(package As IRequestPackage)

        Dim params As List(Of IDbDataParameter) = New List(Of IDbDataParameter) From
        {
            New Parameter("@PackageId", package.ePackageId)
        }
        Delete("DELETE FROM ePackageXML WHERE ePackageId = @PackageId", params)
    End Sub


End Class
End Namespace
