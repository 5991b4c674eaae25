' Builds one PRIA_DOCUMENT element for a single recorded document, with the document's instrument
' code in its _Code attribute. Rejection reasons from the original request's status come first.
' The XML of each builder in the base class's QueuedSteps follows, in queue order. The document is
' supplied to the constructor and read only by Build.
Imports System.Xml.Linq
Imports ERecordingModule

Namespace Version2
Public Class DocumentBuilder
    Inherits ABuilder
    Private _document As IERecordDocument

    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = XNamespace.Get("")
        Dim elementName As XName = ns.GetName("REJECTION_REASON")
        Dim instrumentElement As XName = ns.GetName("PRIA_DOCUMENT")
        Dim instrumentNumberIdentifierAttr As XName = ns.GetName("_Code")

        Dim childElements As List(Of XElement) = New List(Of XElement)()
        ' Only errors flagged as rejections become REJECTION_REASON elements, those of this document
        ' and those tied to no document. Other errors are reported by ErrorStatusBuilder instead.
        ' Each reason comes before all queued-step output.
        For Each rerror In OriginalRequest.Status.Errors
            ' For example, a rejection whose PRIADocumentIndex is 2 appears only under the
            ' document whose Sequence is 2, while one with no index is repeated under every
            ' document built.
            If rerror.IsRejection AndAlso (Not rerror.PRIADocumentIndex.HasValue OrElse rerror.PRIADocumentIndex.Value = _document.Sequence) Then
                childElements.Add(<REJECTION_REASON>
                                      <%= rerror.Message %>
                                  </REJECTION_REASON>)
            End If
        Next

        For Each builder As IBuilder In QueuedSteps
            ' Each queued builder's Build runs at this point, so its output reflects the request
            ' state at the moment this document is built.
            childElements.Add(builder.Build())
        Next

        ' The collected children are spliced in as content, so with no rejections and no queued
        ' steps the result is an empty PRIA_DOCUMENT carrying only _Code.
        Dim instrument As XElement = <PRIA_DOCUMENT <%= instrumentNumberIdentifierAttr %>=<%= _document.InstrumentCode %>>
                                         <%= From builder In childElements Select builder %>
                                     </PRIA_DOCUMENT>

        Return instrument
    End Function

    Public Sub New(package As IResponsePackage, originalPackage As IRequestPackage, document As IERecordDocument)
        MyBase.New(package, originalPackage)
        _document = document
    End Sub
End Class
End Namespace
