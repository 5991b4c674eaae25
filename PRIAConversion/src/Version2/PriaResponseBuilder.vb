Imports ERecordingModule

Namespace Version2
''' <summary>
''' Wraps the queued document elements in RESPONSE, RESPONSE_DATA, PRIA_RESPONSE and PACKAGE.
''' </summary>
Public Class PriaResponseBuilder
    Inherits ABuilder

    ''' <summary>
    ''' Reads ResponsePackage fields when Build is called, not when the builder is constructed, so
    ''' ResponseGroupBuilder must set ResponseType and related fields before it builds the group.
    ''' </summary>
    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = ""

        Dim responseRoot As XName = ns + "RESPONSE"
        Dim responseDateAttr As XName = ns + "ResponseDateTime"

        Dim responseDataRoot As XName = ns + "RESPONSE_DATA"
        Dim priaResponseRoot As XName = ns + "PRIA_RESPONSE"
        Dim responseTypeAttr As XName = ns + "_Type"
        Dim packageRoot As XName = ns + "PACKAGE"
        Dim identifierAttr As XName = ns + "_Identifier"

        Dim internalXmls As New List(Of XElement)

        ' Built in insertion order; an empty queue yields an empty PACKAGE.
        For Each internalBuilder In QueuedSteps
            ' Each child is built here, before the XML literal, so the query below only passes
            ' through finished XElements.
            internalXmls.Add(internalBuilder.Build())
        Next

        ' _Type is the ResponseType's text. An InitialDocumentStatus request reads Status here,
        ' because ResponseGroupBuilder reassigns the type first.
        Return <RESPONSE ResponseDateTime=<%= ResponsePackage.DateTimeOfText %>>
                   <RESPONSE_DATA>
                       <PRIA_RESPONSE _Type=<%= ResponsePackage.ResponseType.ToString %>>
                           <PACKAGE _Identifier=<%=OriginalRequest.PackageNumber %>>
                               <%= From builder In internalXmls.AsQueryable Select builder %>
                           </PACKAGE>
                       </PRIA_RESPONSE>
                   </RESPONSE_DATA>
               </RESPONSE>
    End Function

    ''' <summary>
    ''' The response package is shared with the builder that queued this one, so later changes to
    ''' its fields show up in Build.
    ''' </summary>
    Sub New(ByVal package As IResponsePackage, ByVal originalPackage As ERecordingModule.IRequestPackage)
        MyBase.New(package, originalPackage)
    End Sub

End Class

End Namespace
