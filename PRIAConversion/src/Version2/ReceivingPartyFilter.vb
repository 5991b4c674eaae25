Imports System.Xml.Linq
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports System.Xml.XPath

Namespace Version2
    ''' <summary>
    ''' Fills the package's receiving party from the first RECEIVING_PARTY element.
    ''' </summary>
    Public Class ReceivingPartyFilter
        Inherits AProcessor

        Public Sub New(ByVal package As IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
            MyBase.New(package)
            _xmlElement = xmlElement
        End Sub

        Public Overrides Sub Process()
            'This method parses the receiving party data and returns a LINQtoXML. The query for this package is returned as a Linq collection of XElements.
            'LINQ provides a Count() function for IQueryable.

            ' Get the Xname
            Dim xns As XNamespace = ""
            Dim identifierID As XName = xns.GetName("_Identifier")
            Dim nameID As XName = xns.GetName("_Name")

            'Linq to xml returns an anonymous type made up of name/value pairs with values that are IQueryables.
            'These IQueryable values are strings that represent the name of the parameter in our parameter list.
            'Each iteration of the LINQtoXML is a row where each name/value pare is paired with the next one using the same property name.
            Dim receivingPartyQuery = (From xml In _xmlElement _
                       Select New ReceivingParty() With {.Id = CInt(My.InternalXmlHelper.AttributeValue(xml, identifierID)), _
                                       .UnparsedName = My.InternalXmlHelper.AttributeValue(xml, nameID), _
                                       .Location = xml.ConvertToLocation()}) 'The code for building a location object is kept in the Extensions class.

            'The receiving party is the department that will be recording the document.
            If receivingPartyQuery.Count > 0 Then
                ' Only the first receiving party is kept. Unlike the requesting party, its name is
                ' not checked here.
                _requestPackage.ReceivingParty = receivingPartyQuery.FirstOrDefault
            Else
                HandleError(New Exception("This package must have a receiving party. XML is null or incorrect"))
            End If
        End Sub
    End Class
End Namespace
