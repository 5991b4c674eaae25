Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Xunit

''' <summary>
''' PRIAConversion's request filters joined to ERecordingModule on the SQL Server stand-in, and its response builders as
''' the eRecording service answers a stored package with them.
''' </summary>
<Collection("Server")>
Public Class PriaConversionTests

    ''' <summary>
    ''' The fixture is shared by the "Server" collection and supplies the service the tests call.
    ''' </summary>
    Private ReadOnly _fixture As ServerFixture

    ''' <summary>
    ''' xUnit injects the collection fixture through this constructor.
    ''' </summary>
    Public Sub New(fixture As ServerFixture)
        _fixture = fixture
    End Sub

    <Fact>
    Public Sub ARequestIsReadIntoAPackage()
        ' Unique keeps vendor and instrument codes distinct, because the tests share one database.
        Dim code = Unique("V")
        Dim vendorId = Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Deed")

        ' Request builds the request XML from a package number, vendor code and instrument code.
        ' Read turns it into a request, checking the vendor and instrument against the database.
        Dim request = PriaRequests.Read(PriaRequests.Request("PKG1", code, instrument))

        Assert.Empty(request.Status.Errors)
        Assert.Equal(StatusType.Received, request.Status.Description)
        Assert.Equal("Title Company", request.RequestingParty.UnparsedName)
        Assert.Equal("County Recorder", request.ReceivingParty.UnparsedName)
        ' The submitting party is matched to the vendor row added above through its code, not
        ' taken from the XML.
        Assert.Equal(vendorId, request.SubmittingParty.Id)
        Assert.Equal("PKG1", request.PackageNumber)
        Dim document = request.Package.Documents.Single()
        Assert.Equal(1, document.Sequence)
        Assert.Equal(150000D, document.Consideration)
        Assert.Equal("John Doe", document.Grantors.Single().UnparsedName)
        Assert.Equal("Jane Roe", document.Grantees.Single().UnparsedName)
        Assert.Equal("12", document.Legals.Lot)
        Assert.Equal("4", document.Legals.Block)
        Assert.Equal(EmbeddedDocumentType.Primary, document.EmbeddedFile.PrimaryImage.DocumentType)
        Assert.True(document.EmbeddedFile.HasHelperImages)
        Assert.Equal(25D, request.Package.Payment.Amount)
    End Sub

    <Fact>
    Public Sub AnIncompleteRequestEndsWithItsErrors()
        Dim code = Unique("V")
        Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Deed")

        ' Each variant leaves out one required part: the document, a known instrument type, or the
        ' embedded file.
        Dim noDocument = PriaRequests.Read(PriaRequests.Request("PKG2", code, instrument, withDocument:=False))
        Dim unknownType = PriaRequests.Read(PriaRequests.Request("PKG3", code, "NO-SUCH-TYPE"))
        Dim noFile = PriaRequests.Read(PriaRequests.Request("PKG4", code, instrument, withFile:=False))

        ' An incomplete request is returned with Error status rather than raising an exception.
        For Each incomplete In {noDocument, unknownType, noFile}
            Assert.Equal(StatusType.Error, incomplete.Status.Description)
        Next
        Assert.Contains(noDocument.Status.Errors, Function(e) e.Message.Contains("must have a Document"))
        Assert.Contains(unknownType.Status.Errors, Function(e) e.Message.Contains("NO-SUCH-TYPE does not exist"))
        Assert.Contains(noFile.Status.Errors, Function(e) e.Message.Contains("must have an embedded file"))
    End Sub

    <Fact>
    Public Sub AStoredPackageIsReadAgainAndItsRejectionsAnswered()
        ' The code is handed to Submitted before it builds the vendor login further down. Starting
        ' as Nothing, it holds a value only if Submitted assigns it.
        Dim code As String = Nothing
        Dim submitted = PriaRequests.Submitted(code)
        ' The saved reason's id links the package's rejection error to a stored reason.
        Dim reasonId = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Legal description is missing"})
        submitted.Status = New Status With {.Description = StatusType.Rejected}
        submitted.Status.Errors.Add(New RecordingError With {.RejectionReasonId = reasonId, .Message = "Legal description is missing", .IsRejection = True})
        Repository.Rejections.SavePackageRejections(submitted, submitted.Status)
        ' The status is set straight in the table, bypassing the module, before the service reads
        ' the package back.
        Database.Execute("UPDATE ePackage SET StatusID = 4 WHERE ePackageID = @p0", submitted.ePackageId)

        ' The service call uses the package number and the vendor login built from code. Its
        ' answer is parsed as XML.
        Dim rejected = XElement.Parse(_fixture.Service().RetrieveRejectedPackage(submitted.PackageNumber, code & "-user", "pw"))

        ' A package with errors is answered with its status alone, as an error, listing them.
        Assert.Equal("Error", rejected.<STATUS>.@_Description)
        ' The triple-dot axis searches every depth, so the error is found wherever it is nested
        ' under the status.
        Assert.Contains(rejected...<RECORDING_ERROR>, Function(e) e.@_Description = "Legal description is missing")
        ' Read again, its stored images are taken over, not stored a second time.
        Assert.Equal(2, CInt(Database.Execute("SELECT COUNT(*) FROM ePackageImages WHERE ePackageID = @p0", submitted.ePackageId)))
    End Sub

    <Fact>
    Public Sub AStatusAnswerListsEachDocumentsOwnRejections()
        ' NewPackage starts the request with one document. A second one with Sequence 2 is added
        ' so there are two documents to tell apart.
        Dim request = Packages.NewPackage(Unique("PKG"), 0, "V", "DEED")
        request.Package.Documents.Add(New ERecordDocument With {.Sequence = 2, .InstrumentCode = "DEED"})
        ' A PRIADocumentIndex of 2 ties this rejection to the second document only.
        request.Status.Errors.Add(New RecordingError With {.Message = "Unsigned", .IsRejection = True, .PRIADocumentIndex = 2})

        ' The Version2 builder is called directly with a Status response, so no service or
        ' database is involved.
        Dim answer = New PRIA_Conversion.Version2.ResponseGroupBuilder(New EResponsePackage With {.ResponseType = ResponseType.Status}, request).Build()

        ' Reason counts are taken per PRIA_DOCUMENT in document order. The first document gets 0
        ' and the second gets 1, so each document lists only its own rejections.
        Assert.Equal({0, 1}, answer...<PRIA_DOCUMENT>.Select(Function(d) d.<REJECTION_REASON>.Count()))
    End Sub

    <Fact>
    Public Sub ARecordedPackageIsAnsweredWithItsEndorsementAndImage()
        Dim code As String = Nothing
        Dim submitted = PriaRequests.Submitted(code)
        ' The county records the document: its number, pages, book and page, and its fees.
        Dim docId = CInt(Database.Execute("INSERT INTO Documents (DocNumber, Pages, ReceiptID, RecordDateTime) VALUES (@p0, 2, 0, @p1); SELECT SCOPE_IDENTITY()", "2026-000123", New Date(2026, 12, 2, 9, 30, 0)))
        ' The link uses sequence 1, which matches the single document of the submitted package.
        Database.Execute("INSERT INTO ePackageDocuments (ePackageID, DocID, DocumentSequence) VALUES (@p0, @p1, 1)", submitted.ePackageId, docId)
        Database.Execute("INSERT INTO DocInstruments (DocID, Book, Page) VALUES (@p0, @p1, @p2)", docId, "120", "45")
        Dim feeId = CInt(Database.Execute("INSERT INTO FeeItems (Name, Active) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "Recording Fee", True))
        ' The fee is stored as a negative charge, yet the endorsement below is expected to report
        ' it as 25. The answer therefore gives the amount without its sign.
        Database.Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@p0, @p1, -25.00, 'charge', 0)", docId, feeId)
        Database.Execute("UPDATE ePackage SET StatusID = 2 WHERE ePackageID = @p0", submitted.ePackageId)

        ' Every table row the endorsement draws on is in place before the service is asked for the
        ' recorded package.
        Dim recorded = XElement.Parse(_fixture.Service().RetrieveRecordedPackage(submitted.PackageNumber, code & "-user", "pw"))

        ' @_Type reads the attribute of the first PRIA_RESPONSE found at any depth.
        Assert.Equal("RetrieveRecorded", recorded...<PRIA_RESPONSE>.@_Type)
        Assert.Equal("Submitter", recorded.<SUBMITTING_PARTY>.@_Name)
        Dim endorsement = recorded...<RECORDING_ENDORSEMENT>.Single()
        Assert.Equal("2026-000123", endorsement.@_InstrumentNumberIdentifier)
        Assert.Equal("2", endorsement.@_PagesCount)
        Assert.Equal("120", endorsement.@_Volume)
        Assert.Equal("45", endorsement.<_VOLUME_PAGE>.@_NumberIdentifier)
        Assert.Contains(endorsement...<_RECORDING_FEE>, Function(f) CDec(f.@RecordingEndorsementFeeAmount) = 25D)
        ' The first embedded DOCUMENT is decoded, and its length is compared with the page
        ' Packages.EncodedPage supplies.
        Dim image = Convert.FromBase64String(recorded...<EMBEDDED_FILE>.<DOCUMENT>.First().Value)
        Assert.Equal(Convert.FromBase64String(Packages.EncodedPage()).Length, image.Length)
    End Sub

End Class
