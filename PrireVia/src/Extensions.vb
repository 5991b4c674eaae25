' Provides extension helpers for notifications. ToXml writes an INotification as a Notification
' element with message, type and data children, and ToNotification reads that shape back into a
' container from MessageContainer. Hash returns a lowercase hexadecimal MD5 string, IsInteger
' tests whether text parses as an Integer, and ToXmlReader wraps text as a UTF-8 reader.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports System.Security
Imports System.Security.Cryptography
Imports Utilities
Imports Utilities.DataTypes

''' <summary>
''' Extension methods for converting 
''' </summary>
Module Extensions


    Public Function IsInteger(ByVal value As String) As Boolean
        If (Not String.IsNullOrEmpty(value)) Then
            ' The parsed number is discarded; only the success flag counts, so "12" gives True,
            ' while "1.5" or an overflowing "99999999999" gives False.
            Return Integer.TryParse(value, 0)
        End If
        Return False
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function Hash(ByVal value As String) As String
        If (Not String.IsNullOrEmpty(value)) Then
            Dim byteHash As Byte()
            Dim builderHash As New StringBuilder
            Dim providerMd5 As New MD5CryptoServiceProvider

            ' Encoding.Default is the machine's ANSI code page, so text outside ASCII can yield
            ' different bytes, and therefore different hashes, on machines with different
            ' settings.
            byteHash = providerMd5.ComputeHash(Encoding.Default.GetBytes(value))

            For Each item As Byte In byteHash
                ' Each of the 16 digest bytes becomes two lowercase hex digits, giving a
                ' 32-character result.
                builderHash.Append(item.ToString("x2"))
            Next

            Return builderHash.ToString()
        End If

        Return String.Empty
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToXml(ByVal notification As INotification) As XElement
        Dim xDocNotification As XElement

        With XNamespace.Get("")
            Dim qNotification As XName = .GetName("Notification")
            Dim qMessage As XName = .GetName("message")
            Dim qType As XName = .GetName("type")
            Dim qId As XName = .GetName("id")
            Dim qData As XName = .GetName("data")


            'Building the notification XML
            xDocNotification = New XElement(qNotification)

            xDocNotification.Add( _
                New XElement(qMessage, notification.Message))

            ' The type element carries the number in an id attribute and the enum name as its
            ' text; ToNotification reads only the id.
            xDocNotification.Add( _
                New XElement(qType, New XAttribute(qId, CInt(notification.Type)), _
                notification.Type.ToString))

            ' Data becomes element content, so after a round trip through ToNotification it always
            ' comes back as the element's string Value, whatever its original type.
            xDocNotification.Add( _
            New XElement(qData, notification.Data))
        End With



        Return xDocNotification
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToNotification(ByVal xmlElement As XElement) As INotification
        Dim xmlNotification As INotification
        xmlNotification = Nothing
        If xmlElement IsNot Nothing Then


            ' DescendantsAndSelf starts with the element itself, so for a Notification root the
            ' first projection reads the root's own children, and the sequence is never empty.
            Dim xMessages = From element In xmlElement.DescendantsAndSelf Select _
                New With {.Message = element.<message>.Value, _
                          .TypeId = element.<type>.@id, _
                          .TypeName = element.<type>.Value, _
                          .Data = element.<data>.Value}

            Dim message = xMessages.FirstOrDefault

            If message IsNot Nothing Then
                ' CInt of a missing id (Nothing) gives 0, so input that is not a Notification root
                ' still asks MessageContainer for a container with type 0.
                xmlNotification = MessageContainer.GetContainer(CInt(message.TypeId))
                xmlNotification.Message = message.Message
                xmlNotification.Data = message.Data

                ' The numeric id is copied into Type only when the container leaves it unset at
                ' zero.
                If xmlNotification.Type = 0 Then _
                   xmlNotification.Type = CInt(message.TypeId)

            End If
        Else
            ' A null element still yields a usable broadcast-type notification carrying a
            ' placeholder message, instead of returning Nothing.
            xmlNotification = MessageContainer.GetContainer(NotifyType.Broadcast)
            xmlNotification.Message = "Unknown message from notification."
        End If


        Return xmlNotification
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToXmlReader(ByVal xmlString As Object) As XmlReader
        ' For Nothing or empty text, execution falls through the If and the function returns
        ' Nothing, so callers must check the result before reading.
        If (Not String.IsNullOrEmpty(xmlString)) Then
            Try
                Dim xmlStream As Stream = New MemoryStream(Encoding.UTF8.GetBytes(xmlString.ToString))
                Return XmlReader.Create(xmlStream)

            Catch ex As Exception
                Throw
            End Try
        End If
    End Function


End Module
