' Reads and removes the stored full XML of a request package. Reading goes through the Entity
' Framework context, while removal is handed to the SQL-based PackageXmlSqlProvider, so the two
' operations take different data paths.
Imports System.Data.Entity.Core.Objects
Imports System.Linq.Expressions
Imports ERecordingModule.DataAccess.Sql
Imports ERecordingModule.Domain

Namespace DataAccess.Entity

    Friend Class PackageXmlProvider : Inherits APackageXmlProvider
        Public Overrides Function GetXmlForPackage(package As IRequestPackage) As String
            Dim result As String = String.Empty

            Using context = Repository.GetContext
                Dim query As IQueryable(Of String) = From xml In context.ePackageXML
                                                     Where xml.ePackageID = package.ePackageId
                                                     Select xml.FullXML

                ' Only the first matching row is read. A missing row and a null FullXML both leave
                ' the result as String.Empty, so this method never returns Nothing.
                Dim val As String = query.FirstOrDefault
                If val IsNot Nothing Then
                    result = val
                End If
            End Using

            Return result
        End Function

        Friend Overrides Sub RemoveXmlPackage(package As IRequestPackage)
            Dim deleteProvider = New PackageXmlSqlProvider
            deleteProvider.DeletePackagesXml(package)
        End Sub

    End Class

End Namespace
