' Builds the STATUS element for the response from the original request's status. The status is
' normalized first, so the written _Description is Accepted or Error. Every error in the status
' list becomes a RECORDING_ERROR, with no filtering on rejections. Each one carries its message in
' _Description and its PRIA document index in _TypeOtherDescription.
Imports System.Xml.Linq
Imports ERecordingModule

Namespace Version2
Public Class ErrorStatusBuilder
    Inherits ABuilder
    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = XNamespace.Get("")
        Dim statusElement As XName = ns.GetName("STATUS")
        Dim descriptionAttr As XName = ns.GetName("_Description")
        Dim recordingErrorElement As XName = ns.GetName("RECORDING_ERROR")
        Dim messageAttr As XName = ns.GetName("_TypeOtherDescription")

        ' Any status other than Accepted is overwritten to Error on the request itself. Later
        ' builders reading this status see the changed value.
        If OriginalRequest.Status.Description <> TypeDefinition.StatusType.Accepted Then
            OriginalRequest.Status.Description = TypeDefinition.StatusType.Error
        End If

        ' An error with no PRIADocumentIndex supplies Nothing for _TypeOtherDescription, and a VB
        ' XML literal leaves out an attribute whose value is Nothing. The empty-string content
        ' makes each RECORDING_ERROR serialize with separate start and end tags instead of as a
        ' self-closing tag.
        Dim status As XElement = <STATUS <%= descriptionAttr %>=<%= OriginalRequest.Status.Description %>>
                                     <%= From e In OriginalRequest.Status.Errors Select <RECORDING_ERROR <%= descriptionAttr %>=<%= e.Message %> <%= messageAttr %>=<%= e.PRIADocumentIndex %>><%= "" %></RECORDING_ERROR>
                                     %>
                                 </STATUS>

        Return status
    End Function

    Public Sub New(package As IResponsePackage, originalPackage As IRequestPackage)
        MyBase.New(package, originalPackage)
    End Sub
End Class
End Namespace
