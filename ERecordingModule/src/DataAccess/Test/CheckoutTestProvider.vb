' Simulates package checkout for tests, using a shared in-memory list of checkout states seeded
' from the NoXML packages. CheckIn and CheckOut seed the list on first use, reseed it when the
' package is absent, and then set the package's flag and expiry. CanAccess reads the same list and
' decides from expiry, user and workstation. It treats every package as free until CheckIn or
' CheckOut has first seeded the list.
Imports System.Data.SqlClient
Imports Utilities.Data
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition.ProcessType

Namespace DataAccess.Test
    Class CheckoutTestProvider
        Inherits ACheckoutProvider

#Region "Fields and Properties"
        ''' <summary>
        ''' Shared by all instances, so changes made through one provider are seen by every other
        ''' instance in the process until a reseed replaces the list.
        ''' </summary>
        Private Shared staticData As List(Of ICheckoutState(Of IRequestPackage))


#End Region

#Region "Methods"

        Public Overrides Sub CheckIn(requestPackage As IRequestPackage)
            If staticData Is Nothing Then
                staticData = testData()
            End If

            Dim test = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)
            ' Reseeding replaces the whole list and discards earlier check-in and check-out
            ' changes for every package.
            If test Is Nothing Then
                staticData = testData()
                test = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)
            End If

            test.IsCheckedOut = False
            test.Expiration = DateTime.Now.AddMinutes(5)
        End Sub

        Public Overrides Sub CheckOut(requestPackage As IRequestPackage)
            If staticData Is Nothing Then
                staticData = testData()
            End If


            Dim test = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)
            If test Is Nothing Then
                staticData = testData()
                test = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)
            End If

            test.IsCheckedOut = True
            ' The ten-second expiry makes a checkout lapse quickly. For an even-indexed package,
            ' held by SomeOtherMachine, CanAccess returns False only until those ten seconds pass.
            test.Expiration = DateTime.Now.AddSeconds(10)
        End Sub


        Friend Overrides Sub RemoveCheckOutForPackage(request As IRequestPackage)
        End Sub

        Public Overrides Function CanAccess(request As IRequestPackage) As Boolean
            If isPackageCheckedOut(request) Then
                Return False
            End If
            Return True
        End Function


        Private Function testData() As List(Of ICheckoutState(Of IRequestPackage))

            Dim packages = Repository.Packages.GetAll(TypeDefinition.ProcessType.NoXML)
            Dim cos = New List(Of ICheckoutState(Of IRequestPackage))
            For i = 0 To packages.Count - 1

                ' Even indices get a state checked out on another machine that expired nine hours
                ' ago. Odd indices get an unexpired, not-checked-out state on this machine. For
                ' both seeds isPackageCheckedOut returns False: the first by expiry, the second by
                ' matching user and workstation.
                If i Mod 2 = 0 Then
                    cos.Add(New PackageCheckoutState(packages(i)) With {.Id = i, .User = Manager.DocuProUser, .Workstation = "SomeOtherMachine", .Expiration = DateTime.Now.AddHours(-9), .IsCheckedOut = True})
                Else
                    cos.Add(New PackageCheckoutState(packages(i)) With {.Id = i, .User = Manager.DocuProUser, .Workstation = Environment.MachineName, .Expiration = DateTime.Now.AddHours(9), .IsCheckedOut = False})
                End If
            Next

            Return cos
        End Function


        ''' <summary>
        ''' True only when a state exists, has not expired, and belongs to another user or
        ''' workstation. An expired state, or one belonging to the current user on this machine,
        ''' first triggers the repository's checkout removal. The IsCheckedOut flag is not part of
        ''' this decision.
        ''' </summary>
        Private Function isPackageCheckedOut(request As IRequestPackage) As Boolean
            Dim state = getCheckOutState(request)
            If state Is Nothing Then
                Return False
            End If
            If isCheckoutExpired(state) Then
                Repository.Checkouts.RemoveCheckOutForPackage(request)
                Return False
            End If


            If isCheckedOutToCurrentUser(state) AndAlso isCheckedOutToCurrentWorkstation(state) Then
                Repository.Checkouts.RemoveCheckOutForPackage(request)
                Return False
            End If

            Return True
        End Function

        Private Function getCheckOutState(request As IRequestPackage) As ICheckoutState(Of IRequestPackage)
            If staticData Is Nothing Then Return Nothing
            Dim state = (From states In staticData Where states.Item.ePackageId = request.ePackageId Select states).FirstOrDefault()
            Return state
        End Function

        Private Function isCheckoutExpired(state As ICheckoutState(Of IRequestPackage)) As Boolean
            ' An expiry exactly equal to now counts as not expired.
            If state.Expiration < DateTime.Now Then
                Return True
            End If
            Return False
        End Function

        Private Function isCheckedOutToCurrentUser(state As ICheckoutState(Of IRequestPackage)) As Boolean
            If state.User.UserID = Manager.DocuProUser.UserID Then
                Return True
            End If

            Return False
        End Function

        Private Function isCheckedOutToCurrentWorkstation(state As ICheckoutState(Of IRequestPackage)) As Boolean
            If state.Workstation = Environment.MachineName Then
                Return True
            End If
            Return False
        End Function


#End Region
        Public Overrides Function GetCheckOutInformation(Of CheckoutItemType)(package As IRequestPackage) As ICheckoutState(Of CheckoutItemType)
            Return Nothing
        End Function
    End Class
End Namespace
