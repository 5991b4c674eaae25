Imports System.Xml.Linq
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports System.Xml.XPath

Namespace Version2
    ''' <summary>
    ''' Fills the package's requesting party and copies its name into SubmitterName.
    ''' </summary>
    Public Class RequestingPartyFilter
        Inherits AProcessor

        Public Sub New(ByVal package As IRequestPackage, ByVal query As IQueryable(Of XElement))
            MyBase.New(package)
            _xmlElement = query
        End Sub

        Public Overrides Sub Process()
            'This method parses the requesting party data and returns a LINQtoXMLa list of parameters to our query method.
            'The query for this package is returned as a Linq collection of XElements.
            'LINQ provides a Count() function for IQueryable.

            'Get the Xname
            Dim xns As XNamespace = ""
            Dim nameID As XName = xns.GetName("_Name")

            'Linq to xml returns an anonymous type made up of name/value pairs with values that are IQueryables.
            'These IQueryable values are strings that represent the name of the parameter in our parameter list.
            'Each iteration of the LINQtoXML is a row where each name/value pare is paired with the next one using the same property name.

            Dim requestingPartyQuery = (From xml In _xmlElement _
               Select New RequestingParty() With {.UnparsedName = My.InternalXmlHelper.AttributeValue(xml, nameID), _
                                            .Location = xml.ConvertToLocation()}) 'The code for building a location object is kept in the Extensions class.

            ' Count and FirstOrDefault each run the query, so the location conversion runs on each
            ' evaluation. Only the first requesting party is kept.
            If requestingPartyQuery.Count > 0 Then
                ' The party is stored even when its name is missing. In that case only
                ' SubmitterName is left unchanged.
                _requestPackage.RequestingParty = requestingPartyQuery.FirstOrDefault

                If _requestPackage.RequestingParty IsNot Nothing Then
                    If Not String.IsNullOrEmpty(_requestPackage.RequestingParty.UnparsedName) Then
                        _requestPackage.SubmitterName = _requestPackage.RequestingParty.UnparsedName
                    Else
                        ' An empty or absent _Name attribute counts as a missing name.
                        HandleError(New Exception("The requesting party must have a name."))
                    End If
                End If
            Else
                HandleError(New Exception("This package must have a requesting party. XML is null or incorrect."))
            End If
        End Sub
    End Class
End Namespace
