Imports ErrorObserver

''' <summary>
''' An <see cref="IError"/> read from an exception and the HTTP request it came with.
''' </summary>
Public Class ErrorDataItem
    Inherits ObservedError

    Public Sub New(ByVal exception As Exception, ByVal collections As HttpCollections)
        ' GetBaseException goes to the innermost exception, so the message, stack, target, type
        ' and data describe the root cause, while Source is taken from the outer exception.
        Dim ex = exception.GetBaseException

        Message = ex.Message
        ' Appending an empty string turns a null stack trace or source into an empty string.
        Detail = ex.StackTrace & ""
        Source = exception.Source & ""
        Target = If(ex.TargetSite Is Nothing, String.Empty, ex.TargetSite.ToString)
        Type = ex.GetType.FullName
        For Each entry As DictionaryEntry In ex.Data
            Data(entry.Key.ToString) = entry.Value & ""
        Next

        Cookies = collections.Cookies
        QueryString = collections.QueryString
        ServerVariables = collections.ServerVariables
        Form = collections.Form
        Url = collections.Url
    End Sub

End Class
