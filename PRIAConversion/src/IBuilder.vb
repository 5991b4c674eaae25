Imports ERecordingModule

''' <summary>
''' One step of building a PRIA response: it builds its element from the response package and the
''' original request, and chains to a next step or to queued steps.
''' </summary>
Public Interface IBuilder
    Function Build() As System.Xml.Linq.XElement
    ReadOnly Property ResponsePackage() As IResponsePackage
    ReadOnly Property OriginalRequest() As IRequestPackage
    Property NextStep() As IBuilder
    Property QueuedSteps() As List(Of IBuilder)
End Interface
