' Keeps connected notification clients as one XML string in the options store under
' Services.ConnectedClientsKey and rebuilds them as NotificationClient objects. Both load paths,
' from the store or from a supplied INotificationClientValues, pass through convertXmlToClients.
' StoreAllClients passes through convertClientsToXml, so the element names written there must
' match the ones read back. Each save writes the complete list as a single value.
Imports Utilities
Imports Utilities.Extensions
Imports System.Xml.Linq
Imports System.Linq
Imports Utilities.Keys
Imports System.ServiceModel

Namespace DataAccess
    Public Class ClientProvider : Inherits AClientProvider


        Public Overrides Function GetAllClients() As System.Collections.Generic.List(Of INotificationClient)
            Dim xmlClients As String

            xmlClients = Utilities.Repository.Options.GetValueFromOptions(Services.ConnectedClientsKey)

            'convert to INotificationClient objects
            Return convertXmlToClients(xmlClients)
        End Function

        Public Overrides Function GetAllClients(ByVal xmlClients As Utilities.INotificationClientValues) As System.Collections.Generic.List(Of INotificationClient)
            Return convertXmlToClients(xmlClients.ClientsValue)
        End Function

        Public Overrides Sub StoreAllClients(ByVal clients As System.Collections.Generic.List(Of INotificationClient))
            Utilities.Repository.Options.ChangeOptionsValue(convertClientsToXml(clients), Services.ConnectedClientsKey)
        End Sub

        Private Function convertXmlToClients(ByVal xmlData As String) As List(Of INotificationClient)
            Dim nclient As NotificationClient

            Dim notifyClients As List(Of INotificationClient)


            ' When a Client has no EndpointAddress or MachineName child, the Value property
            ' returns Nothing rather than throwing, and the loop below relies on that to spot
            ' entries with no address.
            Dim clients = From client In xmlData.ToQueryable.<Client> _
                          Select New With {.LastAccessed = client.@lastVerified, _
                                           .EndpointAddress = client.<EndpointAddress>.Value, _
                                           .MachineName = client.<MachineName>.Value}

            notifyClients = New List(Of INotificationClient)

            ' Each client is built from its EndpointAddress and machine name, and entries without an
            ' address are skipped.
            For Each m In clients
                If (m.EndpointAddress IsNot Nothing) Then
                    ' The EndpointAddress constructor throws on text that is not a valid absolute
                    ' URI, which aborts the whole load rather than skipping that one entry; a
                    ' missing MachineName is simply left as Nothing.
                    nclient = New NotificationClient With {.EndpointAddress = New EndpointAddress(m.EndpointAddress), .MachineName = m.MachineName}
                    notifyClients.Add(nclient)
                End If

            Next

            Return notifyClients

        End Function


        ''' <summary>
        ''' Writes &lt;BrateNoClients&gt;&lt;Client
        ''' lastVerified=...&gt;&lt;EndpointAddress/&gt;&lt;MachineName/&gt;&lt;/Client&gt;&lt;/BrateNoClients&gt;.
        ''' Every client is stamped with the save time. An empty list gives an empty root element.
        ''' </summary>
        Private Function convertClientsToXml(ByVal clients As List(Of INotificationClient)) As String
            Dim xDoc As XElement

            ' XNamespace.Get("") is the empty namespace, so every name is unqualified, matching
            ' the unprefixed element names that convertXmlToClients queries.
            With XNamespace.Get("")
                Dim qRoot As XName = .GetName("BrateNoClients")
                Dim qClient As XName = .GetName("Client")
                Dim qLast As XName = .GetName("lastVerified")
                Dim qEndpoint As XName = .GetName("EndpointAddress")
                Dim qMachine As XName = .GetName("MachineName")


                ' An EndpointAddress is written as content through its ToString, which gives its
                ' URI, so convertXmlToClients can feed the text straight back into a new
                ' EndpointAddress.
                xDoc = New XElement(qRoot, _
                        From client In clients _
                               Select New XElement(qClient, New XAttribute(qLast, Date.Now), _
                               New XElement(qEndpoint, client.EndpointAddress), _
                               New XElement(qMachine, client.MachineName)))
            End With

            ' XElement.ToString produces indented text with no XML declaration, and that is the
            ' exact string the options store receives.
            Return xDoc.ToString

        End Function

    End Class

End Namespace
