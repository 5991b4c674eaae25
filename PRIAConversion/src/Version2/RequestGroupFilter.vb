' Reads the first request-group element, stores its version attribute on the shared request
' package, and splits its children into requesting, receiving and submitting party elements plus
' the PACKAGE elements under REQUEST/PRIA_REQUEST. Each set goes to its own filter, and every
' filter gets the same request package. They are queued and then run straight away, in the order
' added. Missing input goes to HandleError.
Imports System.Xml.Linq
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports System.Xml.XPath

Namespace Version2
    Public Class RequestGroupFilter
        Inherits AProcessor

        Public Sub New(ByVal package As IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
            MyBase.New(package)
            _xmlElement = xmlElement
        End Sub

        Public Overrides Sub Process()
            'This method filters the correct data from the request group element and sends 
            'the data to the other filters. It's like a little factory that farms out work.
            'The query for this package is returned as a Linq collection of XElements.
            'LINQ provides a Count() function for IQueryable.
            Dim xns As XNamespace = ""

            ' Get the XNames
            Dim versionIDName As XName = xns.GetName("PRIAVersionIdentifier")
            Dim requestName As XName = xns.GetName("REQUEST")
            Dim reqDateTimeName As XName = xns.GetName("RequestDateTime")
            Dim reqPartyName As XName = xns.GetName("REQUESTING_PARTY")
            Dim recPartyName As XName = xns.GetName("RECEIVING_PARTY")
            Dim submittingName As XName = xns.GetName("SUBMITTING_PARTY")
            Dim priaRequestName As XName = xns.GetName("PRIA_REQUEST")
            Dim packageName As XName = xns.GetName("PACKAGE")

            ' The Nothing test comes first, and AndAlso short-circuits, so Count is never called
            ' on a missing query.
            If _xmlElement IsNot Nothing AndAlso _xmlElement.Count > 0 Then
                Dim requestGroupQuery = From reqGroup In _xmlElement _
                                 Select New With _
                                 {
                                    .Version = My.InternalXmlHelper.AttributeValue(reqGroup, versionIDName), _
                                    .RequestDateTime = My.InternalXmlHelper.AttributeValue(reqGroup.Elements(requestName), reqDateTimeName), _
                                    .ReqPartyQuery = reqGroup.Elements(reqPartyName), _
                                    .RecPartyQuery = reqGroup.Elements(recPartyName), _
                                    .SbmtPartyQuery = reqGroup.Elements(submittingName), _
                                    .RequestQuery = reqGroup.Elements(requestName).Elements(priaRequestName).Elements(packageName)
                                 }

                ' Only the first request group is used; any later request-group elements are
                ' ignored.
                Dim requestGroup = requestGroupQuery.FirstOrDefault

                ' Testing for null in the query
                If requestGroup IsNot Nothing Then
                    _requestPackage.VersionIdentifier = requestGroup.Version
                    ' Elements returns an empty sequence, not Nothing, when a child is absent, so
                    ' each filter gets an empty query and decides for itself how to handle it.
                    _nextStepQueue.Add(New RequestingPartyFilter(_requestPackage, requestGroup.ReqPartyQuery.AsQueryable()))
                    _nextStepQueue.Add(New ReceivingPartyFilter(_requestPackage, requestGroup.RecPartyQuery.AsQueryable()))
                    _nextStepQueue.Add(New SubmittingPartyFilter(_requestPackage, requestGroup.SbmtPartyQuery.AsQueryable()))
                    _nextStepQueue.Add(New PackageFilter(_requestPackage, requestGroup.RequestQuery.AsQueryable()))
                    ' Processors run in queue order, so the requesting party is set before the
                    ' receiving party, submitting party and package data. All of them write to the
                    ' same _requestPackage.
                    For Each processor As IFilter In _nextStepQueue
                        processor.Process()
                    Next
                Else
                    HandleError(New Exception("The REQUEST element XML for this package is null or incorrect."))
                End If
            Else
                HandleError(New Exception("This package must have a request group element. XML is null or incorrect."))
            End If
        End Sub
    End Class
End Namespace
