' Implements the two service contracts. ReportError wraps a raw string in a
' ZENRATOR_ApplicationException and passes it, with that exception's HttpCollection, to
' Repository.Handler. ReportErrorUseXml first converts the XML text with ToError. ErrorData
' returns Repository.ObservedErrors converted to XML strings.
Imports System.ServiceModel
Imports ErrorObserver

Public Class ErrorService
    Implements IErrorService

    Sub ReportError(ByVal errorData As String) Implements IErrorService.ReportError
        Dim appException As New ZENRATOR_ApplicationException(errorData)
        Repository.Handler.ReportError(New ErrorDataItem(appException, appException.HttpCollection))
    End Sub

    Sub ReportErrorUseXml(ByVal xmlError As String) Implements IErrorService.ReportErrorUseXml
        Try
            ' Both report paths end at the same Repository.Handler.ReportError call, so plain-text
            ' and XML reports go to one place.
            Repository.Handler.ReportError(xmlError.ToError)
        Catch ex As Exception
            Throw
        End Try
    End Sub


End Class

<ServiceBehavior(Name:="ErrorObserver", Namespace:="http://localhost:8080/Public/Errors/Retrieve")> _
Public Class ErrorData
    Implements IErrorData

    Function RetrieveErrors() As System.Collections.Generic.List(Of String) Implements IErrorData.RetrieveErrors
        Try
            Return Repository.ObservedErrors.ToListOfXml()
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
