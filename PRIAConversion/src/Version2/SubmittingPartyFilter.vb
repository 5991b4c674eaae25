' Takes the first submitting-party element and maps its name, location and identifier onto a
' SubmittingParty. That party is merged into the request package, and the vendor found by the
' identifier supplies the party's Id. A missing element or an empty identifier goes to
' HandleError.
Imports ERecordingModule

Namespace Version2
Public Class SubmittingPartyFilter
    Inherits AProcessor

    Public Overrides Sub Process()

        Dim result = (From xml In _xmlElement _
                     Select New Domain.SubmittingParty() With { _
                        .UnparsedName = xml.@_Name, _
                        .Location = xml.ConvertToLocation(), _
                        .Code = xml.@_Identifier _
                     }).FirstOrDefault()

        If Not result Is Nothing Then
            assignSubmittingParty(result)

            If Not String.IsNullOrEmpty(result.Code) Then
                ' After assignSubmittingParty, the package's code equals result.Code.
                Dim vendor = Repository.Vendors.GetVendor(_requestPackage.SubmittingParty.Code)
                _requestPackage.SubmittingParty.Id = vendor.Id
            Else
                HandleError(New Exception("This packages submitting party's code is missing."))
            End If
        Else
            HandleError(New Exception("This package must have a submitting party. XML is null or incorrect"))
        End If

    End Sub

    Public Sub New(ByVal package As ERecordingModule.IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
        MyBase.New(package)
        _xmlElement = xmlElement
    End Sub

    Private Sub assignSubmittingParty(ByVal result As ERecordingModule.Domain.SubmittingParty)
        ' An existing SubmittingParty object is kept and only its name, location and code are
        ' overwritten, so its Id and other fields survive.
        If _requestPackage.SubmittingParty Is Nothing Then
            _requestPackage.SubmittingParty = result
        Else
            _requestPackage.SubmittingParty.UnparsedName = result.UnparsedName
            _requestPackage.SubmittingParty.Location = result.Location
            _requestPackage.SubmittingParty.Code = result.Code
        End If
    End Sub

End Class
End Namespace
