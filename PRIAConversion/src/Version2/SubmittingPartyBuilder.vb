' Builds the SUBMITTING_PARTY element from the request's submitting party, with its unparsed name
' and each address part as attributes. If the request has no submitting party, Build returns
' Nothing, which LINQ to XML skips as content, so the parent response then has no such element.
Imports ERecordingModule

Namespace Version2
Public Class SubmittingPartyBuilder
    Inherits ABuilder

    Public Overrides Function Build() As System.Xml.Linq.XElement
        Dim ns As XNamespace = ""

        Dim subPartyRoot As XName = ns + "SUBMITTING_PARTY"
        Dim subPartyNameAttr As XName = ns + "_Name"
        Dim subPartyStreetAttr As XName = ns + "_StreetAddress"
        Dim subPartyStreet2Attr As XName = ns + "_StreetAddress2"
        Dim subPartyCityAttr As XName = ns + "_City"
        Dim subPartyStateAttr As XName = ns + "_State"
        Dim subPartyCountryAttr As XName = ns + "_Country"
        Dim subPartyZipAttr As XName = ns + "_PostalCode"

        ' The submitting party is read from the original request. The response package is not used
        ' for it.
        Dim subParty As Domain.AContactParty = OriginalRequest.SubmittingParty

        ' Location is not checked, so a submitting party without a Location fails while the
        ' attributes are filled.
        If subParty IsNot Nothing Then
            ' Address fields that are Nothing produce no attribute, because a Visual Basic XML
            ' literal omits an embedded attribute whose value is Nothing.
            Return <SUBMITTING_PARTY _Name=<%= subParty.UnparsedName %>
                               _StreetAddress=<%= subParty.Location.StreetAddress %>
                               _StreetAddress2=<%= subParty.Location.StreetAddress2 %>
                               _City=<%= subParty.Location.City %>
                               _State=<%= subParty.Location.State %>
                               _Country=<%= subParty.Location.Country %>
                               _PostalCode=<%= subParty.Location.ZipCode %>>
                   </SUBMITTING_PARTY>
        End If
        Return Nothing
    End Function

    Sub New(ByVal package As IResponsePackage, ByVal originalRequest As IRequestPackage)
        MyBase.New(package, originalRequest)
    End Sub

End Class
End Namespace
