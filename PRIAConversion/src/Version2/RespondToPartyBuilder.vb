' Builds the RESPOND_TO_PARTY element from the name and address of the request's requesting party.
' When the request has no requesting party, Build returns Nothing. A parent that adds this result
' as XML content then gets no element, because LINQ to XML skips Nothing content.
Imports ERecordingModule

Namespace Version2
Public Class RespondToPartyBuilder
    Inherits ABuilder

    Public Overrides Function Build() As System.Xml.Linq.XElement
        Dim ns As XNamespace = ""

        Dim respPartyRoot As XName = ns + "RESPOND_TO_PARTY"
        Dim respPartyNameAttr As XName = ns + "_Name"
        Dim respPartyStreetAttr As XName = ns + "_StreetAddress"
        Dim respPartyStreet2Attr As XName = ns + "_StreetAddress2"
        Dim respPartyCityAttr As XName = ns + "_City"
        Dim respPartyStateAttr As XName = ns + "_State"
        Dim respPartyCountryAttr As XName = ns + "_Country"
        Dim respPartyZipAttr As XName = ns + "_PostalCode"


        ' The respond-to party is taken from RequestingParty, not from a separately named
        ' respond-to field on the request.
        Dim respToParty As Domain.AContactParty = OriginalRequest.RequestingParty

        ' Only the party is checked for Nothing. A party whose Location is Nothing would fail on
        ' the first address attribute.
        If respToParty IsNot Nothing Then
            ' In a Visual Basic XML literal, an embedded attribute value of Nothing leaves that
            ' attribute out. So a party without a second street line simply has no
            ' _StreetAddress2.
            Return <RESPOND_TO_PARTY _Name=<%= respToParty.UnparsedName %>
                               _StreetAddress=<%= respToParty.Location.StreetAddress %>
                               _StreetAddress2=<%= respToParty.Location.StreetAddress2 %>
                               _City=<%= respToParty.Location.City %>
                               _State=<%= respToParty.Location.State %>
                               _Country=<%= respToParty.Location.Country %>
                               _PostalCode=<%= respToParty.Location.ZipCode %>>
                   </RESPOND_TO_PARTY>

        End If
        Return Nothing
    End Function
    Sub New(ByVal package As IResponsePackage, ByVal originalRequest As IRequestPackage)
        MyBase.New(package, originalRequest)
    End Sub

End Class
End Namespace
