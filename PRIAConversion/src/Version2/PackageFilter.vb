' Reads the package element and records its identifier as the package number on the shared request
' package. It then queues document and payment filters over that element's PRIA_DOCUMENT and
' PAYMENT children and runs every queued filter in order. Both filters receive the same request
' package object, so whatever they set ends up on one package.
Imports ERecordingModule

Namespace Version2
Public Class PackageFilter
    Inherits AProcessor

    Public Overrides Sub Process()

        Dim results = From xml In _xmlElement _
                      Select New With { _
                       .RequestPckge = New Domain.Package() With { _
                            .Number = xml.@_Identifier _
                       }, _
                       .DocumentQuery = xml.<PRIA_DOCUMENT>, _
                       .PaymentQuery = xml.<PAYMENT>}

        ' Only the first element is used; an empty query is reported through HandleError instead.
        If results.Count > 0 Then
            Dim result = results.FirstOrDefault()
            _requestPackage.Package = result.RequestPckge
            _requestPackage.PackageNumber = result.RequestPckge.Number
            _nextStepQueue.Add(New DocumentFilter(_requestPackage, result.DocumentQuery.AsQueryable))
            _nextStepQueue.Add(New PaymentFilter(_requestPackage, result.PaymentQuery.AsQueryable))
            For Each queuedFilter In _nextStepQueue
                queuedFilter.Process()
            Next
        Else
            HandleError(New Exception("This package must have a package element. XML is null or incorrect."))
        End If
    End Sub

    Public Sub New(ByVal package As ERecordingModule.IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
        MyBase.New(package)
        _xmlElement = xmlElement
    End Sub
End Class
End Namespace
