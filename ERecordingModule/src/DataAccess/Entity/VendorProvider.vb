' Reads vendors through an entity context and hands all writes to VendorSqlProvider. Passwords are
' run through Hash before they are stored or compared, so the Password column is compared against
' hashed values. Credentials can be checked two ways: AreVendorCredentialsValid returns a Boolean,
' while the username/password GetVendor throws SecurityException when no row matches. Each read
' opens and disposes its own context.
Imports System.Security
Imports ERecordingModule.DataAccess.Sql
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity
    Friend Class VendorProvider
        Inherits AVendorProvider

        ''' <summary>
        ''' Finds the first vendor with this username and compares its stored password with the hash
        ''' of the given one. A missing user and a wrong password both return False. If several rows
        ''' share a username, only the first one returned is checked.
        ''' </summary>
        Public Overrides Function AreVendorCredentialsValid(username As String, password As String) As Boolean
            Using context = Repository.GetContext
                Dim returnedUser As eVendors = (From vendor In context.eVendors
                                                Where vendor.Username = username).FirstOrDefault
                If returnedUser IsNot Nothing Then
                    If returnedUser.Password = Extensions.Hash(password) Then
                        Return True
                    End If
                End If
            End Using
            Return False
        End Function

        Public Overrides Function GetVendor(code As String) As IVendor
            Dim vendor As eVendors
            Using context = Repository.GetContext
                ' When no vendor has this code, FirstOrDefault yields Nothing, and that value is
                ' passed to ToVendor as it is.
                vendor = (From v In context.eVendors
                          Where v.VendorCode = code).FirstOrDefault
            End Using
            Return vendor.ToVendor()
        End Function

        Public Overrides Function GetVendor(id As Integer) As IVendor
            Dim vendor As eVendors
            Using context = Repository.GetContext
                vendor = (From v In context.eVendors
                          Where v.eVendorID = id).FirstOrDefault
            End Using
            Return vendor.ToVendor()
        End Function
        Public Overrides Function GetVendor(username As String, password As String) As IVendor
            Dim vendor As eVendors
            Using context = Repository.GetContext
                ' The password is hashed before the query, so the comparison runs against the
                ' stored hash inside the database query.
                Dim hashedPassword = Hash(password).ToString
                vendor = (From v In context.eVendors
                          Where v.Username = username And v.Password = hashedPassword).FirstOrDefault
                If vendor Is Nothing Then
                    ' The message includes the username but never the password.
                    Throw New SecurityException($"Vendor credentials are not correct or vendor does not exist with current credentials.  Username: {username}")
                End If
            End Using
            Return vendor.ToVendor
        End Function
        Public Overrides Function GetVendors() As IEnumerable(Of IVendor)
            Dim vendorList As New List(Of IVendor)
            Using context = Repository.GetContext
                Dim vendors = (From vendor In context.eVendors)
                ' The rows are enumerated inside the Using block, so the query runs while the
                ' context is open, and each row is converted with ToVendor.
                For Each vendor In vendors
                    vendorList.Add(vendor.ToVendor)
                Next
            End Using

            Return vendorList
        End Function

        Public Overrides Function AddVendor(newVendor As IVendor) As Integer
            Dim sqlProvider As New VendorSqlProvider
            ' This assigns the hash back onto the caller's object, so afterwards its Password
            ' holds the hash. Passing the same object again would hash the hash.
            newVendor.Password = Hash(newVendor.Password)
            Return sqlProvider.AddVendor(newVendor)
        End Function

        Public Overrides Function ChangeVendorInfo(changedVendor As IVendor) As Boolean
            Dim sqlProvider As New VendorSqlProvider
            ' Unlike AddVendor, no hashing is done here; password changes go through
            ' ChangeVendorPassword instead.
            Return sqlProvider.ChangeVendorInfo(changedVendor)
        End Function

        Public Overrides Function ChangeVendorPassword(unEncryptedPassword As String, vendorId As Integer) As Boolean
            Dim hashedPassword = Hash(unEncryptedPassword)
            Dim sqlProvider As New VendorSqlProvider
            Return sqlProvider.ChangeVendorPassword(hashedPassword, vendorId)
        End Function

    End Class
End Namespace
