Imports System.Net
Imports System.Net.Mail
Imports ErrorObserver

''' <summary>
''' Keeps each reported error for RetrieveErrors and mails it to DefaultTo through the SMTP
''' server that the settings name.
''' </summary>
Public Class ObservedErrorHandler

    ''' <summary>
    ''' The error is kept before the mail is sent, so RetrieveErrors still sees it when sending
    ''' throws; that exception then reaches the caller.
    ''' </summary>
    Public Sub ReportError(ByVal observed As IError)
        Repository.Keep(observed)

        SendMail(observed)
    End Sub

    Private Sub SendMail(ByVal observed As IError)
        ' DefaultTo holds a comma-separated list: MailAddressCollection.Add takes the whole list
        ' as recipients, and its first entry, trimmed, is also the sender, so for two addresses
        ' the first one sends to both.
        Dim recipients = My.Settings.DefaultTo

        Using message As New MailMessage()
            message.From = New MailAddress(recipients.Split(","c)(0).Trim())
            message.To.Add(recipients)
            message.Subject = String.Format("Error: {0}", observed.Message)
            message.IsBodyHtml = True
            message.Body = ToHtml(observed)

            Dim client As New SmtpClient(My.Settings.SmtpServer, CInt(My.Settings.SmtpPort))
            ' Credentials are set only when MailUserName has a value; otherwise the client sends
            ' without logging in.
            If Not String.IsNullOrEmpty(My.Settings.MailUserName) Then
                client.Credentials = New NetworkCredential(My.Settings.MailUserName, My.Settings.MailPassword)
            End If
            ' Send is synchronous, so ReportError returns only after the SMTP server has taken the
            ' message or Send has thrown.
            client.Send(message)
        End Using
    End Sub

    Private Function ToHtml(ByVal observed As IError) As String
        ' Embedded values are escaped when the XML literal is turned into text, so a message
        ' containing < or & shows as text and not as markup; each Data entry adds one table row,
        ' with its key in the header cell.
        Dim body = <html>
                       <head><style><%= My.Settings.MailStyle %></style></head>
                       <body>
                           <h1 id="errorMessage"><%= observed.Message %></h1>
                           <table>
                               <tr><th>Type</th><td><%= observed.Type %></td></tr>
                               <tr><th>Source</th><td><%= observed.Source %></td></tr>
                               <tr><th>Target</th><td><%= observed.Target %></td></tr>
                               <tr><th>Url</th><td><%= observed.Url %></td></tr>
                               <%= From item In observed.Data Select <tr><th><%= item.Key %></th><td><%= item.Value %></td></tr> %>
                           </table>
                           <pre id="errorDetail"><%= observed.Detail %></pre>
                       </body>
                   </html>
        Return body.ToString
    End Function

End Class
