' Builds a PRIA_RESPONSE listing the instrument types returned by Repository.Instruments. Each
' type becomes an empty PRIA_DOCUMENT whose _Code holds the type's code and whose
' RecordableDocumentType holds its name, in the order the enumeration yields them. The root's
' _Type is the response package's ResponseType as text. Queued steps play no part here.
Imports System.Xml.Linq
Imports ERecordingModule
Imports System.Collections.Generic

Namespace Version2
Public Class DocumentTypesBuilder
    Inherits ABuilder
    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = XNamespace.Get("")

        Dim elementName As XName = ns.GetName("PRIA_DOCUMENT")
        Dim instrumentNumberIdentifierAttr As XName = ns.GetName("_Code")
        Dim instrumentTypeAttr As XName = ns.GetName("RecordableDocumentType")
        Dim responseType As XName = ns.GetName("PRIA_RESPONSE")
        Dim typeAttribute As XName = ns.GetName("_Type")

        ' The sequence is enumerated once, by the loop below, so the output follows whatever order
        ' it returns.
        Dim instruments As IEnumerable(Of IInstrumentType) = Repository.Instruments.GetInstrumentTypes()

        Dim childElements As List(Of XElement) = New List(Of XElement)()

        For Each instrumentType As IInstrumentType In instruments
            childElements.Add(<PRIA_DOCUMENT <%= instrumentNumberIdentifierAttr %>=<%= instrumentType.Code %> <%= instrumentTypeAttr %>=<%= instrumentType.Name %>></PRIA_DOCUMENT>)
        Next

        Dim doc As XElement = <PRIA_RESPONSE <%= typeAttribute %>=<%= ResponsePackage.ResponseType.ToString() %>>
                                  <%= From builder In childElements Select builder %>
                              </PRIA_RESPONSE>

        Return doc
    End Function

    Public Sub New(package As IResponsePackage, originalRequest As IRequestPackage)
        MyBase.New(package, originalRequest)
    End Sub
End Class
End Namespace
