Imports System.ServiceModel
Imports ErrorObserver.ErrorServiceProxy

''' <summary>
''' Sends errors to the error service, at the address of the ZENRATORErrorService setting.
''' </summary>
Public Class Services

    Public Shared Sub SendError(ByVal exception As Exception)
        Dim xml As String
        Dim appException = TryCast(exception, ZENRATOR_ApplicationException)

        If appException IsNot Nothing Then
            xml = appException.ToXmlString
        Else
            ' The data stays on the exception that was handed in, not on its innermost one.
            Dim observed As IError = New ObservedError With {.Message = exception.Message, _
                                                             .Detail = exception.StackTrace & "", _
                                                             .Source = exception.Source & "", _
                                                             .Target = If(exception.TargetSite Is Nothing, String.Empty, exception.TargetSite.ToString), _
                                                             .Type = exception.GetType.FullName}
            For Each entry As DictionaryEntry In exception.Data
                observed.Data(entry.Key.ToString) = entry.Value & ""
            Next
            xml = observed.ToXmlString
        End If

        Dim client As New ErrorServiceClient(New BasicHttpBinding(), New EndpointAddress(My.Settings.ZENRATORErrorService))
        Try
            client.ReportErrorUseXml(xml)
            client.Close()
        Catch ex As Exception
            client.Abort()
            Throw
        End Try
    End Sub

End Class
