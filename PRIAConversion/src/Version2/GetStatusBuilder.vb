' Builds the STATUS element of a response. If the original request carries any errors, the whole
' result comes from ErrorStatusBuilder instead. Otherwise STATUS gets the request's status
' description and wraps the element built by NextStep.
Imports ERecordingModule

Namespace Version2
Public Class GetStatusBuilder
    Inherits ABuilder

    Public Overrides Function Build() As System.Xml.Linq.XElement
        Dim ns As XNamespace = ""

        Dim statusRoot As XName = ns + "STATUS"
        Dim statusDescAttr As XName = ns + "_Description"

        ' Error output takes precedence: NextStep is not built at all when errors exist.
        If OriginalRequest.Status.Errors.Count > 0 Then
            Dim errBuilder As New ErrorStatusBuilder(ResponsePackage, OriginalRequest)
            Return errBuilder.Build
        End If

        ' NextStep must be set when there are no errors, because its Build result becomes the only
        ' child of STATUS.
        Return <STATUS _Description=<%= OriginalRequest.Status.Description.ToString %>>
                   <%= NextStep.Build() %>
               </STATUS>
    End Function

    Sub New(ByVal package As IResponsePackage, ByVal originalRequest As IRequestPackage)
        MyBase.New(package, originalRequest)
    End Sub

End Class
End Namespace
