' Sets the contract for loading and saving the set of connected notification clients, either from
' stored settings or from supplied client values; subclasses such as ClientProvider choose the
' storage format.
Imports Utilities

Namespace DataAccess

    ''' <summary>
    ''' Repository for connected clients
    ''' </summary>
    Public MustInherit Class AClientProvider
        Public MustOverride Function GetAllClients(ByVal xmlClients As INotificationClientValues) As List(Of INotificationClient)
        Public MustOverride Function GetAllClients() As List(Of INotificationClient)
        Public MustOverride Sub StoreAllClients(ByVal clients As List(Of INotificationClient))
    End Class

End Namespace
