Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Xunit

''' <summary>
''' ERecordingModule as the county workstation calls it, part 2: rejections and filing, vendors, fees,
''' validation action items, package XML and history, on the SQL Server stand-in.
''' </summary>
Public Class FilingTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor runs before every test: it
    ''' connects to the database and sets the signed-in user that the module's repositories read.
    ''' </summary>
    Public Sub New()
        Database.Connect()
        ' User id 501 and the name "clerk" come back later: the history record in
        ' APackagesHistoryIsKeptOldestFirst uses UserId 501, and the voiding detail checked in
        ' AnAcceptedPackageIsFiledAndAVoidedReceiptOverturnsIt names "clerk".
        Manager.DocuProUser = New DocuProUser("clerk", 501, "Clerk Five", "Recording", 1, 4)
    End Sub

    Private Shared Function Archived(status As StatusType, package As IRequestPackage) As String
        ' Reads the package's relative folder and file name as one pipe-joined value, then splits
        ' them, so row(0) is the folder and row(1) the file name.
        Dim row = Database.Execute("SELECT XMLRelativePath || '|' || XMLFileName FROM ePackage WHERE ePackageID = @p0", package.ePackageId).ToString().Split("|"c)
        Return IO.Path.Combine(Database.ResourcePath, "eRecording", status.ToString(), row(0).Replace("\", "/"), row(1))
    End Function

    <Fact>
    Public Sub ARejectedPackageIsFiledWithItsRejections()
        Dim code As String = Nothing
        ' Submitted adds a fresh vendor and instrument, submits a one-document package and writes
        ' the vendor code back into code.
        Dim package = PriaRequests.Submitted(code)
        ' Unique keeps the reason's text apart from reasons saved by other tests, since the reason
        ' list is shared.
        Dim reasonId = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = Unique("Missing notary seal ")})
        ' The saved id is used to fetch the full reason object that AddDocumentRejection takes.
        Dim reason = Repository.Rejections.GetRejectionReasons().Single(Function(r) r.RejectionReasonId = reasonId)

        ' Rejecting the package's only document is enough to turn the whole package Rejected,
        ' which the next line asserts.
        package.AddDocumentRejection(package.Package.Documents.Single(), reason)
        Assert.Equal(StatusType.Rejected, package.Status.Description)
        ' Saving a Rejected package files it: its XML is written to the Rejected archive and
        ' removed from the database, so GetXmlForPackage then returns an empty string.
        Repository.Packages.SavePackage(package)

        Dim file = Archived(StatusType.Rejected, package)
        Assert.Equal(package.OriginalXmlRequest, IO.File.ReadAllText(file))
        Assert.Equal(String.Empty, Repository.PackageXML.GetXmlForPackage(package))
        Assert.Equal(StatusType.Rejected, Repository.Status.GetPackageStatus(package.ePackageId).Description)
        Assert.Equal(reasonId, Repository.Rejections.GetRejectionsForPackage(package.ePackageId).Single().RejectionReasonId)
        Assert.Contains(Repository.History.GetHistoricalRecord(package), Function(h) h.StatusType = StatusType.Rejected)

        ' Read back, the package's XML comes from the archive.
        Dim stored = Repository.Packages.RetrieveRejected(package.PackageNumber, code)
        ' The archived XML comes back re-serialised, so both sides are compared in
        ' XElement.ToString form rather than as the raw submitted text.
        Assert.Equal(XElement.Parse(package.OriginalXmlRequest).ToString(), stored.OriginalXmlRequest)
        Assert.Equal(StatusType.Rejected, stored.Status.Description)
        ' The rejection reason's message comes back as the status's only error.
        Assert.Equal(reason.Message, stored.Status.Errors.Single().Message)
    End Sub

    <Fact>
    Public Sub AnAcceptedPackageIsFiledAndAVoidedReceiptOverturnsIt()
        Dim code As String = Nothing
        Dim package = PriaRequests.Submitted(code)
        ' Setting the status directly stands in for a clerk accepting the package; saving then
        ' files its XML under the Accepted folder.
        package.Status.Description = StatusType.Accepted
        Repository.Packages.SavePackage(package)
        Dim accepted = Archived(StatusType.Accepted, package)
        Assert.True(IO.File.Exists(accepted))

        ' SCOPE_IDENTITY returns the new receipt's id. The receipt only points at the package;
        ' voiding it is what the next call processes.
        Dim receiptId = CInt(Database.Execute("INSERT INTO Receipts (ePackageID) VALUES (@p0); SELECT SCOPE_IDENTITY()", package.ePackageId))
        ' Voiding the receipt moves the archived XML from Accepted to Rejected, marks the package
        ' Rejected, drops its images and logs a history entry that names the user set in the
        ' constructor.
        Repository.Packages.VoidedReceiptPackageProcess(receiptId)

        Assert.False(IO.File.Exists(accepted))
        Assert.True(IO.File.Exists(Archived(StatusType.Rejected, package)))
        Assert.Equal(StatusType.Rejected, Repository.Status.GetPackageStatus(package.ePackageId).Description)
        Assert.Empty(Repository.Images.RetrievePackageImages(package.ePackageId))
        Assert.Contains(Repository.History.GetHistoricalRecord(package), Function(h) h.Details.Contains("rejected from voiding by clerk"))
    End Sub

    <Fact>
    Public Sub APackageStillInReviewIsUpdatedInPlace()
        Dim code As String = Nothing
        ' A just-submitted package is still Received, so saving it must not file it.
        Dim package = PriaRequests.Submitted(code)
        package.SubmitterName = "Renamed Title Company"

        ' The change is written to the existing ePackage row, and the XML stays in the database
        ' instead of going to the archive.
        Repository.Packages.SavePackage(package)

        Assert.Equal("Renamed Title Company", Database.Execute("SELECT SubmitterName FROM ePackage WHERE ePackageID = @p0", package.ePackageId))
        Assert.Equal(package.OriginalXmlRequest, Repository.PackageXML.GetXmlForPackage(package))
    End Sub

    <Fact>
    Public Sub RejectionReasonsAreAddedChangedAndListedInOrder()
        Dim first = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = Unique("Wrong county ")})
        Dim second = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = Unique("Unsigned ")})
        Dim retired = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = Unique("Old reason ")})
        ' The new reasons get sort orders below the existing ones, so the two active reasons
        ' listed first are second (-2) and then first (-1).
        Database.Execute("UPDATE eRejectionReasons SET SortOrder = -2 WHERE eRejectionReasonID = @p0", second)
        Database.Execute("UPDATE eRejectionReasons SET SortOrder = -1 WHERE eRejectionReasonID = @p0", first)
        ' A reason marked inactive drops out of the SortedActive list but stays in the unfiltered
        ' one until it is removed.
        Database.Execute("UPDATE eRejectionReasons SET Active = 0 WHERE eRejectionReasonID = @p0", retired)

        ' Passing an existing RejectionReasonId updates that reason's message instead of inserting
        ' a new reason.
        Repository.Rejections.SaveRejectionReason(New RecordingError With {.RejectionReasonId = first, .Message = "Wrong county named"})

        Dim active = Repository.Rejections.GetRejectionReasons(ValidationFilterType.SortedActive).Select(Function(r) r.RejectionReasonId).ToList()
        Assert.Equal({second, first}, active.Take(2))
        Assert.DoesNotContain(retired, active)
        Assert.Equal("Wrong county named", Repository.Rejections.GetRejectionReason(first).Message)

        ' Only the id is needed to remove a reason; afterwards it is missing even from the
        ' unfiltered list.
        Repository.Rejections.RemoveRejectionReason(New RecordingError With {.RejectionReasonId = retired})
        Assert.DoesNotContain(retired, Repository.Rejections.GetRejectionReasons().Select(Function(r) r.RejectionReasonId))
    End Sub

    <Fact>
    Public Sub VendorsAreChangedAndTheirNewCredentialsPass()
        Dim code = Unique("V")
        ' AddVendor stores the vendor through the vendor store and returns its id; the vendor can
        ' then be fetched by id or by code.
        Dim id = Packages.AddVendor(code, code & "-user", "first")

        Dim vendor = Repository.Vendors.GetVendor(id)
        vendor.Name = "Renamed Vendor"
        Repository.Vendors.ChangeVendorInfo(vendor)
        Assert.Equal("Renamed Vendor", Repository.Vendors.GetVendor(code).Name)
        ' Changing the vendor's details leaves the original password valid.
        Assert.True(Repository.Vendors.AreVendorCredentialsValid(code & "-user", "first"))

        ' The new password replaces the old one, so only "second" authenticates after this.
        Repository.Vendors.ChangeVendorPassword("second", id)
        Assert.False(Repository.Vendors.AreVendorCredentialsValid(code & "-user", "first"))
        Assert.True(Repository.Vendors.AreVendorCredentialsValid(code & "-user", "second"))
        Assert.Contains(Repository.Vendors.GetVendors(), Function(v) v.Id = id)
    End Sub

    <Fact>
    Public Sub ADocumentsChargesAreItsFees()
        ' The Documents row exists only so that the Transactions rows below have a DocumentID to
        ' point at.
        Dim docId = CInt(Database.Execute("INSERT INTO Documents (DocNumber, Pages, ReceiptID) VALUES (@p0, @p1, @p2); SELECT SCOPE_IDENTITY()", "2026-000200", 1, 0))
        Dim fee = CInt(Database.Execute("INSERT INTO FeeItems (Name, Active) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "Recording Fee", True))
        ' Charges are stored as negative amounts. Of the four rows below, only the two unvoided
        ' charges count as fees: the voided -9.00 charge and the 40.00 cash payment are left out.
        Database.Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@p0, @p1, -25.00, 'charge', 0)", docId, fee)
        Database.Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@p0, NULL, -3.50, 'charge', 0)", docId)
        Database.Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@p0, @p1, -9.00, 'charge', 1)", docId, fee)
        Database.Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@p0, @p1, 40.00, 'cash', 0)", docId, fee)

        Dim fees = Repository.Transactions.GetAllTransactions(docId).OrderByDescending(Function(f) f.Amount).ToList()

        ' The fees come back as positive amounts, 25 and 3.5, which the descending sort puts in
        ' that order.
        Assert.Equal({25D, 3.5D}, fees.Select(Function(f) f.Amount))
        ' The charge with no fee item comes back with an empty name instead of Nothing.
        Assert.Equal({"Recording Fee", ""}, fees.Select(Function(f) f.Name))
    End Sub

    <Fact>
    Public Sub AQueuesValidationItemsComeByTypeThenSortOrder()
        Dim queue = CInt(Database.Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@p0, @p1, @p2, @p3); SELECT SCOPE_IDENTITY()", "Validate", 1, 1, 2))
        ' Each tuple is (title, sort, type). Ordering by type and then by sort gives Names match
        ' (1,1), Fees are correct (1,2) and Helper pages checked (2,1).
        For Each item In {Tuple.Create("Helper pages checked", 1, 2), Tuple.Create("Fees are correct", 2, 1), Tuple.Create("Names match", 1, 1)}
            Dim id = CInt(Database.Execute("INSERT INTO ActionItems (Title, Active, Sort, Type) VALUES (@p0, 1, @p1, @p2); SELECT SCOPE_IDENTITY()", item.Item1, item.Item2, item.Item3))
            Database.Execute("INSERT INTO WorkflowTaskActionItems (TaskID, ActionItemID) VALUES (@p0, @p1)", queue, id)
        Next

        Dim items = Repository.ValidationActions.GetAllItemsByQueue(queue, True)

        ' Insertion order differs from the expected order, so a pass shows the items were sorted
        ' and not returned as stored.
        Assert.Equal({"Names match", "Fees are correct", "Helper pages checked"}, items.Select(Function(i) i.Title).ToArray())
        ' Type 2 is read back as the Secondary embedded document type.
        Assert.Equal(EmbeddedDocumentType.Secondary, items.Last().Type)
        ' The expected counts match the two type-1 items and all three items made here.
        Assert.Equal(2, Repository.ValidationActions.GetDefaultItemsForDocument().Count())
        Assert.Equal(3, Repository.ValidationActions.GetItemsForDocumentWithHelper().Count())
    End Sub

    <Fact>
    Public Sub APackagesHistoryIsKeptOldestFirst()
        Dim code As String = Nothing
        Dim package = PriaRequests.Submitted(code)
        ' The record is dated a minute ahead, so it sorts after the Received record written when
        ' the package was submitted.
        Repository.History.CreateHistoricalRecord(New HistoricalRecord With {.ePackageId = package.ePackageId, .StatusId = StatusType.Error, .UserId = 501,
                                                                              .EventDateTime = Date.Now.AddMinutes(1), .Details = "Scanner jam", .Workstation = "desk-2"})

        Dim history = Repository.History.GetHistoricalRecord(package).ToList()

        ' The first entry is the Received record from submission; the record added above comes
        ' after it.
        Assert.Equal({StatusType.Received, StatusType.Error}, history.Select(Function(h) h.StatusType).ToArray())
        Assert.Equal("Scanner jam", history.Last().Details)
        Assert.Equal("desk-2", history.Last().Workstation)
    End Sub

End Class
