' Builds and parses the XML form of notifications by delegating to the ToXml and ToNotification
' extensions in Extensions. An outgoing message and payload are first placed in a container that
' MessageContainer returns for the given type, and that container is then serialized. Incoming
' data is turned into text, parsed as UTF-8 XML and mapped back to an INotification.
' ConvertToLookup flattens a parsed notification into a dictionary with string keys.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Xml.Linq
Imports System.Linq
Imports Utilities
Imports Utilities.DataTypes

''' <summary>
''' Performs operations for broadcasting notifications to clients
''' </summary>
Public Class BroadcastFactory

    Public Function CreateXmlNotification(ByVal notification As INotification) As XElement
        Return notification.ToXml
    End Function

    Public Function CreateXmlNotification(ByVal message As String, ByVal type As NotifyType, _
                                          ByVal data As Object) As XElement
        ' The type only picks the container; Type is never assigned here, so the serialized type
        ' is whatever the returned container already holds.
        Dim container As INotification = MessageContainer.GetContainer(type)
        container.Message = message
        container.Data = data
        Return CreateXmlNotification(container)
    End Function

    Public Function ConvertToNotification(ByVal data As Object) As INotification
        Dim reader As XmlReader
        ' data.ToString must yield one complete XML element, because XElement.Load throws on
        ' malformed or empty text; the text is re-encoded as UTF-8 so the reader decodes it
        ' consistently.
        Dim xmlStream As Stream = New MemoryStream(Encoding.UTF8.GetBytes(data.ToString))
        Dim xmlNotifications As XElement
        reader = XmlReader.Create(xmlStream)
        xmlNotifications = XElement.Load(reader)

        Return ConvertToNotification(xmlNotifications)
    End Function

    Public Function ConvertToNotification(ByVal xmlMessage As XElement) As INotification
        Return xmlMessage.ToNotification
    End Function

    Public Function ConvertToLookup(ByVal xmlMessage As XElement) As Dictionary(Of String, Object)
        Dim notification As INotification = xmlMessage.ToNotification
        Dim lookup As New Dictionary(Of String, Object)
        lookup.Add("Message", notification.Message)
        ' Type is stored as the enum name, such as "Broadcast", not the numeric id that ToXml
        ' writes as an attribute.
        lookup.Add("Type", notification.Type.ToString)
        lookup.Add("Data", notification.Data)

        Return lookup
    End Function
End Class
