Imports System.Drawing
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

''' <summary>
''' Site data and submitted packages that the eRecording tests make for themselves.
''' </summary>
Public Module Packages

    ''' <summary>A vendor added through the program's own vendor store; returns its id.</summary>
    Public Function AddVendor(code As String, username As String, password As String) As Integer
        Return Repository.Vendors.AddVendor(New Vendor With {.Name = "Vendor " & code, .Code = code, .CustomerId = 7,
                                                             .PaymentType = "ACH", .Username = username, .Password = password})
    End Function

    Public Sub AddInstrument(code As String, name As String, Optional eRecord As Boolean = True, Optional active As Boolean = True)
        Database.Execute("INSERT INTO Instruments (Code, Name, eRecord, Active) VALUES (@p0, @p1, @p2, @p3)", code, name, eRecord, active)
    End Sub

    ''' <summary>A one-page TIFF, base64 encoded as a PRIA package carries it.</summary>
    Public Function EncodedPage() As String
        Using page As New Bitmap(8, 8), stream As New IO.MemoryStream()
            page.Save(stream, Imaging.ImageFormat.Tiff)
            Return Convert.ToBase64String(stream.ToArray())
        End Using
    End Function

    ''' <summary>A received package of one document of the given instrument, as the request filters make it.</summary>
    Public Function NewPackage(number As String, vendorId As Integer, vendorCode As String, instrumentCode As String) As ERequestPackage
        Dim document As New ERecordDocument With {.Sequence = 1, .InstrumentCode = instrumentCode, .Code = instrumentCode,
                                                   .Taxes = New DocumentTaxes With {.DeedTax = 12.5D}}
        document.EmbeddedFile = New EmbeddedFile()
        document.EmbeddedFile.DocumentImages.Add(New EmbeddedDocument With {.DocumentType = EmbeddedDocumentType.Primary, .EncodedFile = EncodedPage(),
                                                                             .InstrumentCode = instrumentCode})
        Dim request As New ERequestPackage(Date.Now) With {
            .PackageNumber = number,
            .SubmittingParty = New SubmittingParty With {.Id = vendorId, .Code = vendorCode, .UnparsedName = "Vendor " & vendorCode},
            .RequestingParty = New RequestingParty With {.UnparsedName = "Title Co", .ContactName = "Desk"},
            .ReceivingParty = New ReceivingParty With {.UnparsedName = "County"},
            .Status = New Status With {.Description = StatusType.Received},
            .OriginalXmlRequest = "<REQUEST_GROUP />",
            .Package = New Package With {.Number = number}}
        request.Package.Documents.Add(document)
        Return request
    End Function

End Module
