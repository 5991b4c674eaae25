Imports ERecordingModule
Imports System.Xml.Linq

''' <summary>
''' One step of reading a PRIA request into a request package: it processes its elements, keeps
''' its errors, and chains to a next filter or to queued filters.
''' </summary>
Public Interface IFilter
    Sub Process()
    Sub Process(ByVal xmlElement As IQueryable(Of XElement))
    ReadOnly Property RequestPackage() As IRequestPackage
    Property ProcessErrors() As List(Of Exception)
    Property NextFilter() As IFilter
    Property FilterQueue() As List(Of IFilter)
    ReadOnly Property IsMultiProcessing() As Boolean
End Interface
