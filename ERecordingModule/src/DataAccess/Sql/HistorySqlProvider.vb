' Writes and removes rows of the ePackageHistory table through the Insert and Delete helpers
' inherited from ADataHelper. GetHistoryParameters supplies every named value that CreateRecord's
' INSERT expects. DeleteHistoryForPackage clears all history rows keyed to one package id.
Imports System.Data
Imports System.Data.Common
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain

Namespace DataAccess.Sql
Friend Class HistorySqlProvider
    Inherits ADataHelper

    Public Function CreateRecord(record As IHistoricalRecord) As Boolean
        Dim p As New List(Of IDbDataParameter)
        p.Add(New Parameter("@PackageId", record.ePackageId))

        ' The INSERT ends with SELECT SCOPE_IDENTITY(), so Insert(Of Integer) reads back the new
        ' row's identity, and the record counts as created only when that identity is above zero.
        Dim i As Integer = Insert(Of Integer)("INSERT INTO ePackageHistory (StatusID, ePackageID, DateTime, UserID, Title, Details, Workstation) VALUES (@StatusID,@ePackageID,@DateTime,@UserID,@Title,@Details,@Workstation) SELECT SCOPE_IDENTITY()",
                                                     GetHistoryParameters(record))
        Return i > 0
    End Function

    Friend Sub DeleteHistoryForPackage(package As IRequestPackage)
        ' Removes the package's whole history in one statement. A package with no history rows
        ' leaves the table unchanged.
        Delete("DELETE FROM ePackageHistory WHERE ePackageID = @ePackageID",
                    New List(Of IDbDataParameter) From
                    {
                        New Parameter("@ePackageID", package.ePackageId)
                    })
    End Sub

    Private Function GetHistoryParameters(record As IHistoricalRecord) As IEnumerable(Of IDbDataParameter)
        Dim params = New List(Of IDbDataParameter)
        params.Add(New Parameter("@StatusID", record.StatusType))
        params.Add(New Parameter("@ePackageID", record.ePackageId))
        ' The timestamp is taken when the parameters are built, not from the record, so each row
        ' holds the time it was written.
        params.Add(New Parameter("@DateTime", Date.Now))
        params.Add(New Parameter("@UserID", record.UserId))
        params.Add(New Parameter("@Title", record.Title))
        params.Add(New Parameter("@Details", record.Details))
        params.Add(New Parameter("@Workstation", record.Workstation))

        Return params
    End Function
End Class
End Namespace
