' Archives e-recording packages and records and reads their event history. Archiving stores a file
' archive first and deletes the package's stored XML only after that store reports success.
' History entries are written through HistorySqlProvider, either from a ready record or from a
' package plus a status, in which case a status-specific Details sentence naming the current
' DocuPro user is composed first. Reads use an entity context from Repository and return one
' package's entries in time order.
Imports ERecordingModule.DataAccess.Entity
Imports ERecordingModule.DataAccess.Sql
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity

    Class HistoryProvider
        Inherits APackageHistoryProvider

        ''' <summary>
        ''' Returns the stored archive, or throws if storing fails, leaving the package XML in
        ''' place.
        ''' </summary>
        Public Overrides Function ArchivePackage(package As IRequestPackage) As PackageFileArchive
            Dim archive = New PackageFileArchive(package)
            ' Store's result is compared with Boolean.TrueString ("True"), so only that exact
            ' result counts as success and allows the XML deletion.
            If archive.Store() = Boolean.TrueString Then
                Dim sql As PackageXmlSqlProvider = New PackageXmlSqlProvider()
                sql.DeletePackagesXml(package)
                Return archive
            Else
                Throw New ApplicationException("An Error occurred in the Archiving of the package with id: " & package.ePackageId)
            End If

        End Function

        ''' <summary>
        ''' Deletes every history row for the package through HistorySqlProvider.
        ''' </summary>
        Friend Overrides Sub RemoveHistoryForPackage(package As IRequestPackage)
            Dim sql As HistorySqlProvider = New HistorySqlProvider
            sql.DeleteHistoryForPackage(package)
        End Sub

        Public Overrides Sub CreateHistoricalRecord(record As IHistoricalRecord)
            Dim sqlStorage As HistorySqlProvider = New HistorySqlProvider
            sqlStorage.CreateRecord(record)
        End Sub

        ''' <summary>
        ''' Shared twin of CreateHistoricalRecord(record) that needs no provider instance and does
        ''' the same write.
        ''' </summary>
        Public Shared Sub SaveHistoricalRecord(record As IHistoricalRecord)
            Dim sqlStorage As HistorySqlProvider = New HistorySqlProvider
            sqlStorage.CreateRecord(record)
        End Sub

        Public Overrides Sub CreateHistoricalRecord(package As IRequestPackage, status As StatusType)
            ' The record carries the current DocuPro user's id regardless of status; Details is
            ' filled in below.
            Dim record As HistoricalRecord = New HistoricalRecord() With {
                .ePackageId = package.ePackageId,
                .StatusId = status,
                .UserId = Manager.DocuProUser.UserID
            }
            Select Case status
                Case StatusType.Received
                    record.Details = String.Format("ePackage was received from {0}.", GetSubmittersName(package))
                Case StatusType.Accepted
                    ' Workstation is read from the freshly built record, so the sentence shows
                    ' whatever value the new record holds at this point.
                    record.Details = String.Format("ePackage was accepted and recorded into Document Pro by {0} from {1}.", Manager.DocuProUser.FullName, record.Workstation)
                Case StatusType.Rejected
                    record.Details = String.Format("ePackage was rejected by {0} from {1}.", Manager.DocuProUser.FullName, record.Workstation)
                Case StatusType.Error
                    record.Details = String.Format("ePackage contained an error. Current User:{0} | Workstation: {1}.", Manager.DocuProUser.FullName, record.Workstation)
                Case StatusType.Reset
                    record.Details = String.Format("ePackage was reset by {0} from {1}.", Manager.DocuProUser.FullName, record.Workstation)
                ' Any other status falls back to the package number and the status description.
                Case Else
                    record.Details = String.Format("ePackage details: #{0}, Status: {1}.", package.PackageNumber, package.Status.Description.ToString())
            End Select


            ' Hands off to the single-record overload, so every status is written through the same
            ' HistorySqlProvider path.
            CreateHistoricalRecord(record)
        End Sub

        Public Overrides Function GetHistoricalRecord(package As IRequestPackage) As IEnumerable(Of IHistoricalRecord)
            Using entityContext = Repository.GetContext
                ' Filters by package id, sorts ascending by DateTime, and calls ToList so the
                ' query runs while the context is still open; DateTime is converted with CDate.
                Dim result = (From record In entityContext.ePackageHistory Where record.ePackageID.Equals(package.ePackageId) Order By record.DateTime Select New HistoricalRecord With
                                {.Id = record.ID,
                                        .Details = record.Details,
                                        .ePackageId = record.ePackageID,
                                        .EventDateTime = CDate(record.DateTime),
                                        .StatusId = record.StatusID,
                                        .UserId = record.UserID,
                                        .Workstation = record.Workstation}).ToList()
                Return result
            End Using


        End Function

        ''' <summary>
        ''' Has no declared return type, so it returns Object; callers only format it into text.
        ''' </summary>
        Private Function GetSubmittersName(package As IRequestPackage)
            If package.SubmittingParty IsNot Nothing Then
                Dim vendor = Repository.Vendors.GetVendor(package.SubmittingParty.Code)
                If vendor IsNot Nothing Then
                    Return vendor.Name
                End If
            End If
            ' Reached when the package has no submitting party or no vendor matches the party's
            ' code.
            Return "Unknown Submitter"
        End Function

    End Class
End Namespace
