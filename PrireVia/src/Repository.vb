Imports Utilities
Imports Utilities.DataTypes

Imports PrireVia.DataAccess
Imports System.Linq.Queryable
Imports Utilities.Repository

''' <summary>
''' Provides access classes for BrateNo Notification
''' </summary>
Public Class Repository
    Private Shared _clientsProvider As AClientProvider = Nothing
    ''' <summary>
    ''' Data access class storing/retrieving notify clients
    ''' </summary>
    Public Shared ReadOnly Property Clients() As AClientProvider
        Get
            If (_clientsProvider Is Nothing) Then
                ' Created once, on first access, from the type name in
                ' My.Settings.ClientsProvider. That type must derive from AClientProvider and
                ' have a public parameterless constructor. Later calls reuse the same
                ' instance.
                _clientsProvider = CType( _
                    Activator.CreateInstance( _
                    Type.GetType(My.Settings.ClientsProvider)), _
                    AClientProvider)
            End If

            Return _clientsProvider
        End Get
    End Property
End Class
