' Turns an original request into the RESPONSE_GROUP element of a PRIA 2.4.1 response. The response
' type chooses which child builders go into QueuedSteps and which request values are copied onto
' the shared response package. All builders get that same package, so these copies must happen
' before any builder runs. After the Select, each queued builder is built in queue order, and the
' results become the children of RESPONSE_GROUP in that order. Document builders are nested inside
' a PriaResponseBuilder, and for recorded documents further builders are nested inside each
' DocumentBuilder.
Imports ERecordingModule
Imports ERecordingModule.TypeDefinition

Namespace Version2
Public Class ResponseGroupBuilder
    Inherits ABuilder

    ''' <summary>
    ''' Build both changes ResponsePackage and fills QueuedSteps, so calling it twice on the same
    ''' instance would queue the steps twice.
    ''' </summary>
    Public Overrides Function Build() As System.Xml.Linq.XElement
        Dim ns As XNamespace = ""

        Dim responseGroupRoot As XName = ns + "RESPONSE_GROUP"
        Dim versionAttr As XName = ns + "PRIAVersionIdentifier"

        Select Case ResponsePackage.ResponseType
            ' An InitialDocumentStatus request is answered as Status. A Received status is kept,
            ' and any other status becomes Accepted.
            Case ResponseType.InitialDocumentStatus
                ResponsePackage.ResponseType = ResponseType.Status
                ResponsePackage.Status = If(OriginalRequest.Status.Description = StatusType.Received, OriginalRequest.Status.Description, StatusType.Accepted)
                ResponsePackage.ePackageId = OriginalRequest.ePackageId
                ResponsePackage.Package = OriginalRequest.Package
                ' This PRIA response queues no document builders, unlike the Status case.
                QueuedSteps.Add(New PriaResponseBuilder(ResponsePackage, OriginalRequest))
                QueuedSteps.Add(New GetStatusBuilder(ResponsePackage, OriginalRequest))

            Case ResponseType.Status
                ResponsePackage.ResponseType = ResponseType.Status
                ResponsePackage.Package = OriginalRequest.Package
                ResponsePackage.ePackageId = OriginalRequest.ePackageId
                ResponsePackage.Status = OriginalRequest.Status.Description

                ' The document builders go into the PRIA response's own queue, not into this
                ' group's queue, so the document elements end up nested under that response.
                Dim privateResponse As New PriaResponseBuilder(ResponsePackage, OriginalRequest)

                ' A request without a package still gets an empty PRIA response followed by the
                ' status.
                If OriginalRequest.Package IsNot Nothing Then
                    For Each xdoc As IERecordDocument In OriginalRequest.Package.Documents
                        Dim xdocBuilder As New DocumentBuilder(ResponsePackage, OriginalRequest, xdoc)
                        privateResponse.QueuedSteps.Add(xdocBuilder)
                    Next
                End If

                ' Queue order sets the element order: the PRIA response first, then STATUS.
                QueuedSteps.Add(privateResponse)

                Dim statBuilder As New GetStatusBuilder(ResponsePackage, OriginalRequest)
                QueuedSteps.Add(statBuilder)

            Case ResponseType.RetrieveRecorded
                ResponsePackage.ResponseType = ResponseType.RetrieveRecorded
                ResponsePackage.Package = OriginalRequest.Package
                ResponsePackage.ePackageId = OriginalRequest.ePackageId
                ResponsePackage.Status = OriginalRequest.Status.Description

                ' As with RetrieveRejected, a request that has errors produces only the status
                ' element, with no party or document output.
                If OriginalRequest.Status.Errors.Count > 0 Then
                    Dim statBuilder As New GetStatusBuilder(ResponsePackage, OriginalRequest)
                    QueuedSteps.Add(statBuilder)

                Else
                    ' The three party elements come before the PRIA response in the output. Each
                    ' one is absent when its party is Nothing on the request.
                    Dim rspParty As New RespondingPartyBuilder(ResponsePackage, OriginalRequest)
                    Dim rspToParty As New RespondToPartyBuilder(ResponsePackage, OriginalRequest)
                    Dim subParty As New SubmittingPartyBuilder(ResponsePackage, OriginalRequest)

                    QueuedSteps.Add(rspParty)
                    QueuedSteps.Add(rspToParty)
                    QueuedSteps.Add(subParty)

                    Dim privateResponse As New PriaResponseBuilder(ResponsePackage, OriginalRequest)

                    If OriginalRequest.Package IsNot Nothing Then
                        ' Merge runs on the request before any document builder is created, so the
                        ' endorsements and embedded files read below come from the merged request.
                        Dim recMerger As New Domain.DocuPro.DocumentRecordingMerger
                        recMerger.Merge(OriginalRequest)

                        For Each xdoc As IERecordDocument In OriginalRequest.Package.Documents
                            Dim xdocBuilder As New DocumentBuilder(ResponsePackage, OriginalRequest, xdoc)

                            ' Each document gets its recording endorsement and embedded file built
                            ' as children of its own document element, in that order.
                            Dim recBuilder As New RecordingEndorsementBuilder(ResponsePackage, OriginalRequest, xdoc.RecordingEndorsement)
                            Dim recfileBuilder As New EmbeddedFileBuilder(ResponsePackage, OriginalRequest, xdoc.EmbeddedFile)

                            xdocBuilder.QueuedSteps.Add(recBuilder)
                            xdocBuilder.QueuedSteps.Add(recfileBuilder)

                            privateResponse.QueuedSteps.Add(xdocBuilder)
                        Next
                    End If

                    QueuedSteps.Add(privateResponse)
                End If

            Case ResponseType.RetrieveRejected
                ResponsePackage.ResponseType = ResponseType.RetrieveRejected
                ResponsePackage.Package = OriginalRequest.Package
                ResponsePackage.ePackageId = OriginalRequest.ePackageId
                ResponsePackage.Status = OriginalRequest.Status.Description

                ' Same rule as RetrieveRecorded: errors send only the status element.
                If OriginalRequest.Status.Errors.Count > 0 Then
                    Dim statBuilder As New GetStatusBuilder(ResponsePackage, OriginalRequest)
                    QueuedSteps.Add(statBuilder)
                Else
                    Dim privateResponse As New PriaResponseBuilder(ResponsePackage, OriginalRequest)

                    If OriginalRequest.Package IsNot Nothing Then
                        For Each xdoc As IERecordDocument In OriginalRequest.Package.Documents
                            Dim xdocBuilder As New DocumentBuilder(ResponsePackage, OriginalRequest, xdoc)
                            privateResponse.QueuedSteps.Add(xdocBuilder)
                        Next
                    End If

                    QueuedSteps.Add(privateResponse)
                End If

            ' DocumentTypes copies no package, id or status onto the response; only the document
            ' types are built.
            Case ResponseType.DocumentTypes
                ResponsePackage.ResponseType = ResponseType.DocumentTypes

                ' The request's status and errors are not checked here, so document types are
                ' built even for a request that has errors.
                Dim recTypesBuilder As New DocumentTypesBuilder(ResponsePackage, OriginalRequest)
                QueuedSteps.Add(recTypesBuilder)
        End Select


        ' A builder that returns Nothing, such as a party builder with no party, adds Nothing to
        ' this list. XML content skips Nothing, so no empty element appears.
        Dim internalXmls As New List(Of XElement)

        ' With a response type that matches no case, nothing is queued here, and only steps
        ' already in QueuedSteps are built.
        For Each internalBuilder In QueuedSteps
            internalXmls.Add(internalBuilder.Build())
        Next

        ' The version identifier is fixed text and does not depend on the request.
        Return <RESPONSE_GROUP PRIAVersionIdentifier="2.4.1">
                   <%= From builder In internalXmls.AsQueryable Select builder %>
               </RESPONSE_GROUP>
    End Function

    Sub New(ByVal package As IResponsePackage, ByVal originalRequest As IRequestPackage)
        MyBase.New(package, originalRequest)
    End Sub

End Class
End Namespace
