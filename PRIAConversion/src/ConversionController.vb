Imports ERecordingModule
Imports Utilities.Extensions

''' <summary>
''' Reads a stored package again from its original request XML through the request filters, so
''' that it can be reset or answered. The package keeps its id, status and queue; the filters fill
''' in its parties, documents and images (stored images are taken over where they exist).
''' </summary>
Public Class ConversionController
    Implements IConversionController

    Public Sub Rehydrate(ByRef request As IRequestPackage) Implements IConversionController.Rehydrate
        Dim filter As New Version2.RequestGroupFilter(request, request.OriginalXmlRequest.ToQueryable())
        filter.Process()
        request.IsRehydrated = True
    End Sub

End Class
