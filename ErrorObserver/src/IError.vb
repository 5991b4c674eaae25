''' <summary>
''' One observed error: what XmlExtensions writes to XML and reads back from it.
''' </summary>
Public Interface IError
    Property Data As IDictionary(Of String, String)
    Property Cookies As IDictionary(Of String, String)
    Property QueryString As IDictionary(Of String, String)
    Property ServerVariables As IDictionary(Of String, String)
    Property Form As IDictionary(Of String, String)
    Property Message As String
    Property Detail As String
    Property Source As String
    Property Target As String
    Property Type As String
    Property Url As String
End Interface
