''' <summary>
''' The plain <see cref="IError"/>: the collections start empty, the text fields empty.
''' </summary>
Public Class ObservedError
    Implements IError

    ''' <summary>
    ''' Each instance gets its own dictionaries, so entries added to one error never show up in
    ''' another; ToError replaces them with new dictionaries rather than filling these.
    ''' </summary>
    Public Property Data As IDictionary(Of String, String) = New Dictionary(Of String, String) Implements IError.Data
    Public Property Cookies As IDictionary(Of String, String) = New Dictionary(Of String, String) Implements IError.Cookies
    Public Property QueryString As IDictionary(Of String, String) = New Dictionary(Of String, String) Implements IError.QueryString
    Public Property ServerVariables As IDictionary(Of String, String) = New Dictionary(Of String, String) Implements IError.ServerVariables
    Public Property Form As IDictionary(Of String, String) = New Dictionary(Of String, String) Implements IError.Form
    ''' <summary>
    ''' Text fields start as empty strings, not Nothing; ToError can still set them to Nothing when
    ''' the matching element is missing.
    ''' </summary>
    Public Property Message As String = String.Empty Implements IError.Message
    Public Property Detail As String = String.Empty Implements IError.Detail
    Public Property Source As String = String.Empty Implements IError.Source
    Public Property Target As String = String.Empty Implements IError.Target
    Public Property Type As String = String.Empty Implements IError.Type
    Public Property Url As String = String.Empty Implements IError.Url

End Class
