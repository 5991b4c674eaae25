Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes keep the vendors and check their credentials.
''' </summary>
Public MustInherit Class AVendorProvider

    ''' <summary>
    ''' This gives only a Boolean. The username-and-password overload of GetVendor returns the
    ''' vendor itself.
    ''' </summary>
    Public MustOverride Function AreVendorCredentialsValid(username As String, password As String) As Boolean
    Public MustOverride Function GetVendor(code As String) As IVendor
    Public MustOverride Function GetVendor(id As Integer) As IVendor
    ''' <summary>
    ''' GetVendor has three overloads: by code, by numeric id, and by username with password.
    ''' </summary>
    Public MustOverride Function GetVendor(username As String, password As String) As IVendor
    Public MustOverride Function GetVendors() As IEnumerable(Of IVendor)
    ''' <summary>
    ''' This returns an Integer, while ChangeVendorInfo returns a Boolean.
    ''' </summary>
    Public MustOverride Function AddVendor(newVendor As IVendor) As Integer
    Public MustOverride Function ChangeVendorInfo(changedVendor As IVendor) As Boolean
    ''' <summary>
    ''' This takes the password as given, before any encryption, together with the vendor id.
    ''' </summary>
    Public MustOverride Function ChangeVendorPassword(unEncryptedPassword As String, vendorId As Integer) As Boolean

End Class
End Namespace
