' Adds and removes checkout locks for eRecording packages in the Checkouts table, using the Insert
' and Delete helpers of ADataHelper. A checkout row records the package, the current DocuPro user,
' the machine name, the application id and an expiration time. Checking in deletes every row for
' the package id, while the per-user delete removes only that user's eRecording row.
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Sql
    Friend Class CheckoutSqlProvider
        Inherits ADataHelper

        Friend Sub CheckPackageOut(package As IRequestPackage)

            ' The batch ends with SELECT SCOPE_IDENTITY() so that Insert(Of Integer) can read back
            ' the identity of the new row.
            Dim query = "INSERT INTO Checkouts (ItemID, ItemType, Expiration, CheckedOut, UserID, Workstation, ApplicationId) " &
            "VALUES (@ItemID,@ItemType,@Expiration,@CheckedOut, @UserID, @Workstation, @ApplicationId) " &
            "SELECT SCOPE_IDENTITY()"

            Dim args As New List(Of IDbDataParameter)
            args.Add(New Parameter("@ItemID", DbType.Int32, package.ePackageId))
            args.Add(New Parameter("@ItemType", DbType.Int32, EventItemTypes.eRecording))
            ' The expiration is local time nine hours after checkout; for example, 08:00 gives
            ' 17:00.
            args.Add(New Parameter("@Expiration", DbType.DateTime, DateTime.Now.AddHours(9)))
            args.Add(New Parameter("@CheckedOut", DbType.Boolean, True))
            args.Add(New Parameter("@UserID", DbType.Int32, Manager.DocuProUser.UserID))
            args.Add(New Parameter("@Workstation", DbType.String, Environment.MachineName))
            args.Add(New Parameter("@ApplicationId", DbType.String, Repository.ApplicationId))

            Dim ID = Insert(Of Integer)(query, args)
        End Sub

        Friend Sub CheckPackageIn(request As IRequestPackage)
            DeleteCheckoutForPackage(request)
        End Sub

        Friend Sub DeleteCheckoutForPackage(package As IRequestPackage)

            ' The match uses ItemID only, so rows for this id are removed whatever their ItemType
            ' or user.
            Dim sqlQuery = "DELETE FROM Checkouts WHERE ItemID = @ePackageID"
            Dim args As New List(Of System.Data.IDbDataParameter)

            args.Add(New Parameter("@ePackageID", package.ePackageId))
            Delete(sqlQuery, args)

        End Sub

        Friend Sub DeleteCheckedOutPackageForUser(ePackageId As Integer, userId As Integer)
            ' The enum is joined into the SQL as an integer literal; the package and user ids are
            ' passed as parameters.
            Dim sqlQuery = "DELETE FROM Checkouts WHERE ItemID = @ePackageID AND ItemType = " & CInt(EventItemTypes.eRecording) & " AND UserId = @UserId"
            Dim args As New List(Of System.Data.IDbDataParameter)

            args.Add(New Parameter("@ePackageID", ePackageId))
            args.Add(New Parameter("@UserId", userId))
            Delete(sqlQuery, args)

        End Sub

    End Class
End Namespace
