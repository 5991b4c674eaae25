''' <summary>
''' A stored client list, as the XML that ClientProvider reads.
''' </summary>
Public Interface INotificationClientValues
    Property ClientsValue() As String
End Interface
