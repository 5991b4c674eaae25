' Looks up a package's status by joining the package row to its status row, and wraps the outcome
' in a Status object that also carries any lookup error.
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity
    Friend Class StatusProvider : Inherits AStatusProvider

        Public Overrides Function GetPackageStatus(packageId As Integer) As IStatus
            ' Starts as Error, so a missing package or a StatusID of zero or less is reported as
            ' Error.
            Dim packageStatus As StatusType = TypeDefinition.StatusType.Error
            Dim rejections As New List(Of IRecordingError)

            Using context = Repository.GetContext
                ' The join's selector keeps only the status row, so query is the matching
                ' ePackageStatus, or Nothing when the package or its status row is absent.
                Dim query = (From package In context.ePackage
                            Where package.ePackageID = packageId
                            Select package).Join(context.ePackageStatus, Function(package) package.StatusID, Function(status) status.StatusID, Function(package, status) status).FirstOrDefault

                If query IsNot Nothing Then
                    ' A non-positive StatusID keeps the Error default without adding a message.
                    ' Only a missing join row adds one.
                    If query.StatusID > 0 Then
                        packageStatus = query.StatusID
                    End If
                Else

                    Dim invalidStatus As New RecordingError With {.Message = $"No Package status has been found, Id:{packageId}"}
                    rejections.Add(invalidStatus)
                    'no status
                End If

            End Using


            Return New Status With {.Description = packageStatus, .Errors = rejections}
        End Function


    End Class
End Namespace
