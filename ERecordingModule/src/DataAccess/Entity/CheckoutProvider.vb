' Tracks whether a request package is locked by a checkout row, and sets or releases that lock.
' Each lookup reads the newest checkout row for the package into the shared _state field and
' deletes it through Repository.Checkouts if it has expired. A checkout held by the current user,
' machine and application instance does not count as a lock. CheckOut's error message and
' RemoveCheckOutForPackage read _state, so they depend on a lookup having just run on the same
' instance. Writes go through Sql.CheckoutSqlProvider and reads go through the entity context.
Imports System.Linq
Imports System.Linq.Expressions
Imports ERecordingModule.Domain

Namespace DataAccess.Entity
Friend Class CheckoutProvider
    Inherits ACheckoutProvider

    ''' <summary>
    ''' Result of the most recent isPackageCheckedOut or GetCheckOutInformation lookup; Nothing
    ''' before any lookup and when the package has no checkout row.
    ''' </summary>
    Private _state As ICheckoutState(Of IRequestPackage) = Nothing

    ''' <summary>
    ''' Goes straight to the SQL provider, with no lock or ownership check here.
    ''' </summary>
    Public Overrides Sub CheckIn(requestPackage As IRequestPackage)
        Dim sqlProvider As New Sql.CheckoutSqlProvider
        sqlProvider.CheckPackageIn(requestPackage)
    End Sub

    Public Overrides Sub CheckOut(requestPackage As IRequestPackage)
        ' This call refreshes _state, so the message in the Else branch names the holder found by
        ' this same lookup.
        If Not isPackageCheckedOut(requestPackage) Then
            Dim sqlProvider As New Sql.CheckoutSqlProvider
            sqlProvider.CheckPackageOut(requestPackage)
        Else
            ' User is Nothing when no user row matched the checkout, so the name falls back to an
            ' empty string.
            Throw New InvalidOperationException(String.Format("Package is already checked out to: {0} on workstation: {1}", If(_state.User Is Nothing, String.Empty, _state.User.FullName), _state.Workstation))
        End If
    End Sub

    ''' <summary>
    ''' Example: another user's live checkout gives False, while an expired one is deleted along the
    ''' way and gives True.
    ''' </summary>
    Public Overrides Function CanAccess(request As IRequestPackage) As Boolean
        If isPackageCheckedOut(request) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Uses the same lookup and expiry cleanup as isPackageCheckedOut, but returns a live checkout
    ''' whoever holds it, including the current session. The cast relies on CheckoutItemType
    ''' matching the item type of the stored state.
    ''' </summary>
    Public Overrides Function GetCheckOutInformation(Of CheckoutItemType)(package As IRequestPackage) As ICheckoutState(Of CheckoutItemType)
        _state = getCheckOutState(package)

        If _state Is Nothing Then Return Nothing

        If isCheckoutExpired(_state) Then
            ' Expired checkouts are deleted on read, so the caller sees the package as free.
            Repository.Checkouts.RemoveCheckOutForPackage(package)
            Return Nothing
        End If

        Return DirectCast(_state, ICheckoutState(Of CheckoutItemType))
    End Function

    Friend Overrides Sub RemoveCheckOutForPackage(request As IRequestPackage)
        ' Relies on _state from the last lookup. The row is deleted only when that checkout
        ' belongs to the current user or has expired; otherwise nothing happens.
        If _state.User IsNot Nothing AndAlso (_state.User.UserID = Manager.DocuProUser.UserID OrElse isCheckoutExpired(_state)) Then
            Dim sqlCheckouts As New Sql.CheckoutSqlProvider
            ' The delete uses the holder's id from _state, which is another user's id when an
            ' expired checkout is being cleared.
            sqlCheckouts.DeleteCheckedOutPackageForUser(request.ePackageId, CInt(_state.User.UserID))
        End If
    End Sub

    Private Function isPackageCheckedOut(request As IRequestPackage) As Boolean
        _state = getCheckOutState(request)

        If _state Is Nothing Then Return False

        If isCheckoutExpired(_state) Then
            Repository.Checkouts.RemoveCheckOutForPackage(request)
            Return False
        End If

        ' A checkout held by this same user, machine and application instance is treated as
        ' free and kept, so the same session can use the package and check it out again.
        If (isCheckedOutToCurrentUser(_state) AndAlso isCheckedOutToCurrentWorkstation(_state) AndAlso isCheckoutToCurrentInstance(_state)) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds a new PackageCheckoutState from the row, or returns Nothing when the package has no
    ''' checkout row.
    ''' </summary>
    Private Function getCheckOutState(request As IRequestPackage) As ICheckoutState(Of IRequestPackage)
        Dim record As Checkout

        Using context = Repository.GetContext()
            ' Only the latest checkout of the package (item type 7) is read; an expired one of
            ' another user stays behind it.
            Dim query = From states In context.Checkouts
                        Where states.ItemID = request.ePackageId And states.ItemType = 7
                        Order By states.Expiration Descending
                        Select states

            ' Example: with rows expiring at 09:00 and 17:00, the 17:00 row is returned.
            record = query.FirstOrDefault()
        End Using

        Dim state As ICheckoutState(Of IRequestPackage) = Nothing

        If record IsNot Nothing Then
            state = New Domain.PackageCheckoutState(request)
            state.Expiration = record.Expiration
            state.Id = record.CheckoutID
            state.IsCheckedOut = record.CheckedOut
            ' The user is loaded through a second context and is Nothing when no user row has that
            ' id.
            state.User = getUserFromData(record.UserId.Value)
            state.Workstation = record.Workstation
            state.ApplicationId = record.ApplicationID
        End If

        Return state
    End Function

    Private Function isCheckoutExpired(state As ICheckoutState(Of IRequestPackage)) As Boolean
        ' Strictly less than the local DateTime.Now, so a checkout expiring at this exact moment
        ' still counts as live.
        If state.Expiration < DateTime.Now Then Return True
        Return False
    End Function

    Private Function isCheckedOutToCurrentUser(state As ICheckoutState(Of IRequestPackage)) As Boolean
        If state.User IsNot Nothing AndAlso state.User.UserID = Manager.DocuProUser.UserID Then Return True
        Return False
    End Function

    Private Function isCheckedOutToCurrentWorkstation(state As ICheckoutState(Of IRequestPackage)) As Boolean
        ' Compares the stored workstation name with this machine's name.
        If state.Workstation = Environment.MachineName Then Return True
        Return False
    End Function

    Private Function isCheckoutToCurrentInstance(state As ICheckoutState(Of IRequestPackage)) As Boolean
        If state.ApplicationId = Repository.ApplicationId Then Return True
        Return False
    End Function

    Private Function getUserFromData(userId As Integer) As IUser
        Dim record As User

        Using context = Repository.GetContext()
            Dim query = From user In context.Users
                        Where user.UserID = userId
                        Select user

            record = query.FirstOrDefault()
        End Using

        If record IsNot Nothing Then
            ' Only the name, id, full name and cash drawer come from the row; the other
            ' constructor arguments are fixed values.
            Dim user As New Domain.DocuProUser(record.UserName, record.UserID, record.FullName, [String].Empty, 0, record.CashDrawerID.Value)
            Return user
        End If

        Return Nothing
    End Function

End Class
End Namespace
