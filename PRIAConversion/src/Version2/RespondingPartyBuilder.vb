' Builds the RESPONDING_PARTY element from the request's receiving party, copying its unparsed
' name and each address field into attributes. Build returns Nothing when the request has no
' receiving party, and LINQ to XML drops that Nothing when it is added as content, so the parent
' shows no element.
Imports ERecordingModule

Namespace Version2
Public Class RespondingPartyBuilder
    Inherits ABuilder

    Public Overrides Function Build() As System.Xml.Linq.XElement
        Dim ns As XNamespace = ""

        Dim respPartyRoot As XName = ns + "RESPONDING_PARTY"
        Dim respPartyNameAttr As XName = ns + "_Name"
        Dim respPartyStreetAttr As XName = ns + "_StreetAddress"
        Dim respPartyStreet2Attr As XName = ns + "_StreetAddress2"
        Dim respPartyCityAttr As XName = ns + "_City"
        Dim respPartyStateAttr As XName = ns + "_State"
        Dim respPartyCountryAttr As XName = ns + "_Country"
        Dim respPartyZipAttr As XName = ns + "_PostalCode"

        ' The responding party is the request's ReceivingParty: the side that received the
        ' submission answers it.
        Dim respParty As Domain.AContactParty = OriginalRequest.ReceivingParty

        ' Location is read without a check, so a receiving party must come with a Location.
        If respParty IsNot Nothing Then
            ' An embedded attribute value of Nothing creates no attribute in a Visual Basic XML
            ' literal. Missing address parts just leave their attributes out.
            Return <RESPONDING_PARTY _Name=<%= respParty.UnparsedName %>
                               _StreetAddress=<%= respParty.Location.StreetAddress %>
                               _StreetAddress2=<%= respParty.Location.StreetAddress2 %>
                               _City=<%= respParty.Location.City %>
                               _State=<%= respParty.Location.State %>
                               _Country=<%= respParty.Location.Country %>
                               _PostalCode=<%= respParty.Location.ZipCode %>>
                   </RESPONDING_PARTY>
        End If
        Return Nothing
    End Function

    Sub New(ByVal package As IResponsePackage, ByVal originalRequest As IRequestPackage)
        MyBase.New(package, originalRequest)
    End Sub

End Class
End Namespace
