Imports System.IO
Imports System.ServiceModel
Imports ErrorObserver
Imports WelvaNia
Imports Xunit

''' <summary>
''' The error service as test.sh starts it (WelvaNia's host on localhost:8080, mailing through the
''' mail stand-in), called over HTTP the way its clients call it.
''' </summary>
Public Class ErrorServiceTests

    Private Const ReportAddress As String = "http://localhost:8080/Public/Errors"
    Private Const RetrieveAddress As String = "http://localhost:8080/Public/Errors/Retrieve"

    Private Shared Function Reporter() As IErrorService
        Return New ChannelFactory(Of IErrorService)(New BasicHttpBinding(), ReportAddress).CreateChannel()
    End Function

    ''' <summary>
    ''' Retrieves every kept error and keeps only those with exactly this message. Because each test
    ''' puts a fresh GUID in its message, only that test's own record matches.
    ''' </summary>
    Private Shared Function Retrieved(ByVal message As String) As List(Of IError)
        Dim retriever = New ChannelFactory(Of IErrorData)(New BasicHttpBinding(), RetrieveAddress).CreateChannel()
        Return retriever.RetrieveErrors().ToErrors().Where(Function(e) e.Message = message).ToList()
    End Function

    ''' <summary>
    ''' Polls the folder named by MAIL_STAND_IN_FOLDER up to 50 times, 100 ms apart, about 5 seconds
    ''' in all. It returns the first .eml text containing the given text, or Nothing when none turns
    ''' up.
    ''' </summary>
    Private Shared Function MailContaining(ByVal text As String) As String
        Dim folder = Environment.GetEnvironmentVariable("MAIL_STAND_IN_FOLDER")
        For attempt = 1 To 50
            For Each file In Directory.GetFiles(folder, "*.eml")
                Dim mail = IO.File.ReadAllText(file)
                If mail.Contains(text) Then Return mail
            Next
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ReportedTextIsKeptAndMailed()
        ' The "N" format writes the GUID as 32 hex digits without hyphens, making the message
        ' unique across runs.
        Dim message = "Disk full " & Guid.NewGuid().ToString("N")

        Reporter().ReportError(message)

        Dim kept = Retrieved(message).Single()
        ' Plain text sent through ReportError is kept with the full type name of
        ' ZENRATOR_ApplicationException, not the type of any thrown exception.
        Assert.Equal(GetType(ZENRATOR_ApplicationException).FullName, kept.Type)
        Dim mail = MailContaining(message)
        Assert.NotNull(mail)
        Assert.Contains("errors@vendor.example", mail)
        Assert.Contains("developer@vendor.example", mail)
    End Sub

    <Fact>
    Public Sub ReportedXmlComesBackWithItsCollections()
        Dim message = "Timeout " & Guid.NewGuid().ToString("N")
        Dim reported As IError = New ObservedError With {.Message = message, .Detail = "at Server.Run()", .Source = "Server", _
                                                         .Target = "Void Run()", .Type = "System.TimeoutException", .Url = "http://host/page"}
        ' Each collection gets one entry, so the XML comparison below covers the collections as
        ' well as the plain fields.
        reported.Data("Package") = "42"
        reported.Cookies("session") = "abc"
        reported.QueryString("id") = "7"
        reported.ServerVariables("REMOTE_ADDR") = "127.0.0.1"
        reported.Form("name") = "deed"

        Reporter().ReportErrorUseXml(reported.ToXmlString())

        Dim kept = Retrieved(message).Single()
        ' The kept record must serialize to exactly the XML that was sent, collections included.
        Assert.Equal(reported.ToXmlString(), kept.ToXmlString())
        Assert.NotNull(MailContaining(message))
    End Sub

    <Fact>
    Public Sub MalformedXmlIsAFaultAndNothingIsKept()
        Dim message = "Broken " & Guid.NewGuid().ToString("N")

        ' The root element is never closed. The service must answer with a fault and keep no error
        ' with this message.
        Assert.ThrowsAny(Of FaultException)(Sub() Reporter().ReportErrorUseXml("<Exception><Message>" & message & "</Message>"))

        Assert.Empty(Retrieved(message))
    End Sub

    <Fact>
    Public Sub SendErrorReachesTheServiceWithTheHandlersData()
        Dim message = "Notification fault " & Guid.NewGuid().ToString("N")
        Dim failure As New InvalidOperationException(message, New ArgumentException("inner"))
        ' What NotificationPlugin's ErrorHandler adds before it calls SendError.
        failure.Data.Add("Title", "Broadcast")
        failure.Data.Add("Database name", "eRecording")

        ' SendError takes the exception itself. The kept type is the exception's runtime type
        ' name, and both Data entries must arrive under their original keys.
        Services.SendError(failure)

        Dim kept = Retrieved(message).Single()
        Assert.Equal("System.InvalidOperationException", kept.Type)
        Assert.Equal("Broadcast", kept.Data("Title"))
        Assert.Equal("eRecording", kept.Data("Database name"))
    End Sub

    <Fact>
    Public Sub XmlRoundTripKeepsWhatItWrites()
        Dim original As IError = New ObservedError With {.Message = "m", .Detail = "d", .Source = "s", .Target = "t", .Type = "x.Y", .Url = "u"}
        original.Data("k") = "v"
        original.Form("f") = "g"

        ' Two errors go to XML through ToListOfXml and come back through ToErrors. The second one,
        ' built with no properties set, must come back with Message equal to "".
        Dim copies = New List(Of IError) From {original, New ObservedError}.ToListOfXml().ToErrors()

        Assert.Equal(original.ToXmlString(), copies(0).ToXmlString())
        Assert.Equal("v", copies(0).Data("k"))
        Assert.Equal("", copies(1).Message)

        ' An application error is written from its innermost exception, with its HTTP collections.
        Dim appError As New ZENRATOR_ApplicationException("outer")
        ' appError is only constructed, never thrown, and its XML is read straight back through
        ' ToError.
        Dim fromException = appError.ToXmlString().ToError()
        Assert.Equal("outer", fromException.Message)
        Assert.Equal(GetType(ZENRATOR_ApplicationException).FullName, fromException.Type)
        Assert.Empty(fromException.Cookies)

        ' A request's query string converts with a bare value under the empty name, and its
        ' collections serialize with their address.
        Dim query As New Specialized.NameValueCollection()
        ' NameValueCollection accepts Nothing as a key. ToDictionary must put that value under "",
        ' which is what QueryString("") reads.
        query.Add(Nothing, "bare")
        query.Add("id", "7")
        Dim request As New HttpCollections(query.ToDictionary(), Nothing, Nothing, New Dictionary(Of String, String), "http://host/page")
        Assert.Equal("bare", request.QueryString(""))
        Assert.Equal("7", request.QueryString("id"))
        Dim serializer As New Runtime.Serialization.DataContractSerializer(GetType(HttpCollections))
        Using stream As New MemoryStream()
            serializer.WriteObject(stream, request)
            ' WriteObject leaves the stream at its end, so the position is reset to 0 before
            ' ReadObject.
            stream.Position = 0
            Assert.Equal("http://host/page", DirectCast(serializer.ReadObject(stream), HttpCollections).Url)
        End Using
    End Sub

End Class
