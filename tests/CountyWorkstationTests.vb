Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports PRIA_Conversion
Imports Xunit

''' <summary>
''' ERecordingModule as the county workstation calls it: queues and their workflows, resets, checkouts, queue
''' lists and taxes, on the SQL Server stand-in.
''' </summary>
Public Class CountyWorkstationTests

    ''' <summary>
    ''' User id 501 and the name Clerk Five are reused in the Users rows and in the expected history
    ''' and checkout texts below.
    ''' </summary>
    Private Shared ReadOnly Clerk As New DocuProUser("clerk", 501, "Clerk Five", "Recording", 1, 4)

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test reconnects and starts as Clerk even
    ''' after the checkout test switches Manager.DocuProUser.
    ''' </summary>
    Public Sub New()
        Database.Connect()
        Manager.DocuProUser = Clerk
    End Sub

    ''' <summary>
    ''' The appended SELECT SCOPE_IDENTITY() makes the batch return the new row's identity, which
    ''' Execute hands back and CInt converts to the id.
    ''' </summary>
    Private Shared Function Insert(sql As String, ParamArray values() As Object) As Integer
        Return CInt(Database.Execute(sql & "; SELECT SCOPE_IDENTITY()", values))
    End Function

    ''' <summary>
    ''' An instrument whose schema has a review queue (steps given) and a final queue, and a package
    ''' of that instrument submitted and saved; returns the queues and the package as the workstation
    ''' reads it back.
    ''' </summary>
    Private Shared Function QueuedPackage(reviewSteps As String(), finalSteps As String(), ByRef review As Integer, ByRef final As Integer, Optional vendorCode As String = Nothing) As IRequestPackage
        ' Only when no vendor code is given is a fresh vendor created. A code that is passed in
        ' must already belong to an existing vendor.
        Dim code = If(vendorCode, Unique("V"))
        If vendorCode Is Nothing Then Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        ' The schema is named after the unique instrument code, and the instrument links to it
        ' through eRecordingSchemaID.
        Dim schema = Insert("INSERT INTO WorkflowSchemas (Name) VALUES (@p0)", instrument)
        Database.Execute("INSERT INTO Instruments (Code, Name, eRecord, Active, eRecordingSchemaID) VALUES (@p0, @p1, @p2, @p3, @p4)", instrument, "Deed", True, True, schema)
        ' The first test asserts that a submitted package starts in Review, so Final is reached
        ' only through a move step.
        review = Insert("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@p0, @p1, @p2, @p3)", "Review", 1, 1, 2)
        final = Insert("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@p0, @p1, @p2, @p3)", "Final", 99, 2, 2)
        ' Each queue is attached to the schema, then given its own steps. Sort follows the array
        ' order, and Instance is the step name under ERecordingModule.Workflow. For example,
        ' {"MovePackage"} gives one row with Sort 1 and Instance
        ' "ERecordingModule.Workflow.MovePackage".
        For Each queue In {review, final}
            Database.Execute("INSERT INTO WorkflowSchemaTasks (SchemaID, TaskID) VALUES (@p0, @p1)", schema, queue)
            Dim steps = If(queue = review, reviewSteps, finalSteps)
            For index = 0 To steps.Length - 1
                ' Each queue gets its own WorkflowSteps rows, so a step named in both arrays, such
                ' as CloseTab, is inserted twice.
                Dim stepId = Insert("INSERT INTO WorkflowSteps (Name, Instance, Active, Sort) VALUES (@p0, @p1, 1, @p2)", steps(index), "ERecordingModule.Workflow." & steps(index), index + 1)
                Database.Execute("INSERT INTO WorkflowTaskSteps (WorkflowTaskID, WorkflowStepID) VALUES (@p0, @p1)", queue, stepId)
            Next
        Next

        ' The package number is unique for every call, so several packages from the same or other
        ' tests never collide when looked up by number and vendor code.
        Dim number = Unique("PKG")
        PriaRequests.Submit(number, code, instrument)

        ' The package is read back from the repository and rehydrated rather than taken from
        ' Submit, so the tests act on the stored state.
        Dim stored = Repository.Packages.RetrievePackage(number, code)
        Call New ConversionController().Rehydrate(stored)
        Return stored
    End Function

    <Fact>
    Public Sub APackageGoesThroughItsQueuesWorkflows()
        Dim review, final As Integer
        ' In Review the receipt, tax, annotation, move and tab steps run in this order. Final
        ' holds the reject and status steps used by the second Process call.
        Dim package = QueuedPackage({"CreateReceipt", "ChargePublicTrustTax", "CheckAnnotations", "MovePackage", "CloseTab"}, {"RejectPackage", "ChangeStatus"}, review, final)
        Assert.Equal(review, package.CurrentQueueId)
        ' Steps are looked up by their Instance string after FindGroup, not by their short name.
        Dim steps As New DataAccess.Entity.WorkflowDefinitionRepository(review)
        steps.FindGroup()
        Assert.Equal("CheckAnnotations", steps("ERecordingModule.Workflow.CheckAnnotations").Name)
        ' These option values are what the receipt callback must receive: cash drawer 4 and
        ' department 3.
        Utilities.Repository.Options.ChangeOptionsValue("4", "erecording_cash_drawer")
        Utilities.Repository.Options.ChangeOptionsValue("3", "erecording_department")

        ' The callbacks only record what the controller asks for: receipts, each status sent and
        ' each tab close.
        Dim receipts As New List(Of Workflow.ReceiptEventArgs), sent As New List(Of StatusType), closed = 0
        Dim controller As New ERecordingStateController()
        controller.CreateReceiptCallback = Function(e)
                                               receipts.Add(e)
                                               Return True
                                           End Function
        controller.SendStatusCallback = Sub(e) sent.Add(e.Item.Status.Description)
        controller.CloseTabCallback = Sub() closed += 1

        ' The first Process runs the Review steps. That yields one receipt, a move to Final, one
        ' tab close, exactly one Received status and a history entry naming Clerk Five.
        Assert.Equal(Utilities.Workflow.StepStatus.Completed, controller.Process(package))
        Assert.Equal(3, receipts.Single().Department)
        Assert.Equal(4, receipts.Single().CashDrawer)
        Assert.Equal(final, package.CurrentQueueId)
        Assert.Equal(1, closed)
        Assert.Equal(StatusType.Received, sent.Single())
        Assert.Contains(Repository.History.GetHistoricalRecord(package), Function(h) h.Details.Contains("moved from the Review to the Final queue by Clerk Five"))
        ' The move is checked in the ePackage row after SavePackage, not only on the in-memory
        ' package.
        Repository.Packages.SavePackage(package)
        Assert.Equal(final, CInt(Database.Execute("SELECT WorkflowTaskID FROM ePackage WHERE ePackageID = @p0", package.ePackageId)))

        ' In the final queue a package without errors is accepted and leaves the queues.
        Assert.Equal(Utilities.Workflow.StepStatus.Completed, controller.Process(package))
        ' The second Process runs Final's RejectPackage and ChangeStatus. Since the package has no
        ' errors, it is Accepted, leaves all queues (CurrentQueueId is Nothing) and the last
        ' status sent is Accepted.
        Assert.Equal(StatusType.Accepted, package.Status.Description)
        Assert.Null(package.CurrentQueueId)
        Assert.Equal(StatusType.Accepted, sent.Last())
    End Sub

    <Fact>
    Public Sub APackageWithErrorsIsRejectedInItsQueue()
        Dim review, final As Integer
        Dim package = QueuedPackage({"RejectPackage", "ChangeStatus"}, {"CloseTab"}, review, final)
        ' The rejection error is added before processing, so the Review queue's RejectPackage step
        ' finds it.
        package.Status.Errors.Add(New RecordingError With {.Message = "Illegible page", .IsRejection = True})
        Dim sent As New List(Of StatusType)
        ' Only statuses are recorded here, and no receipt or tab callback is set, since this
        ' Review queue has neither of those steps.
        Dim controller As New ERecordingStateController() With {.SendStatusCallback = Sub(e) sent.Add(e.Item.Status.Description)}

        controller.Process(package)

        ' Assert.All also passes when nothing was sent, so this only checks that any status that
        ' was sent is Rejected.
        Assert.Equal(StatusType.Rejected, package.Status.Description)
        Assert.Null(package.CurrentQueueId)
        Assert.All(sent, Sub(s) Assert.Equal(StatusType.Rejected, s))
    End Sub

    <Fact>
    Public Sub APackageIsResetToItsFirstQueue()
        Dim review, final As Integer
        Dim package = QueuedPackage({"MovePackage"}, {"CloseTab"}, review, final)
        ' The deed tax formula is set before Reset so the recalculation on reset gives 300, which
        ' matches a consideration of 150000 at 0.002.
        Utilities.Repository.Options.ChangeOptionsValue("[consideration] * 0.002", "erecording_deed_tax_formula")
        Dim controller As New ERecordingStateController()
        ' MovePackage moves the package to Final, and the save puts that moved state in the
        ' database before Reset.
        controller.Process(package)
        Repository.Packages.SavePackage(package)

        ' Reset returns the queue it put the package back into, expected to be the first one,
        ' Review.
        Dim reset = controller.Reset(package, New ConversionController())

        Assert.Equal(review, reset)
        Assert.Equal(review, CInt(Database.Execute("SELECT WorkflowTaskID FROM ePackage WHERE ePackageID = @p0", package.ePackageId)))
        ' The images are read again from the package and each is stored once, with its type and content.
        Dim images = Repository.Images.RetrievePackageImages(package.ePackageId).OrderBy(Function(i) i.DocumentType).ToList()
        ' Ordering by DocumentType makes the joined text fixed. Matching exactly "Primary
        ' Secondary" means one stored image of each type, with no duplicates.
        Assert.Equal("Primary Secondary", String.Join(" ", images.Select(Function(i) i.DocumentType)))
        Assert.All(images, Sub(i) Assert.Equal(Packages.EncodedPage(), Convert.ToBase64String(i.Image)))
        ' The tax row must exist after the reset with the formula's result, 300.
        Assert.Equal(300D, CDec(Database.Execute("SELECT DeedTax FROM ePackageDocumentTaxes WHERE ePackageID = @p0", package.ePackageId)))
        Assert.Contains(Repository.History.GetHistoricalRecord(package), Function(h) h.StatusType = StatusType.Reset)
    End Sub

    <Fact>
    Public Sub AFailedStepFailsItsQueuesWorkflow()
        Dim review, final As Integer
        ' CloseTab runs first, then CreateReceipt, whose callback throws.
        Dim package = QueuedPackage({"CloseTab", "CreateReceipt"}, {"CloseTab"}, review, final)
        Dim controller As New ERecordingStateController()
        ' The thrown exception must come back from Process as a Failed status rather than escape
        ' the test.
        controller.CreateReceiptCallback = Function(e) As Boolean
                                               Throw New InvalidOperationException("No cash drawer")
                                           End Function

        Assert.Equal(Utilities.Workflow.StepStatus.Failed, controller.Process(package))
    End Sub

    <Fact>
    Public Sub ACheckedOutPackageIsHeldUntilItExpiresOrIsCheckedIn()
        Dim review, final As Integer
        Dim package = QueuedPackage({"CloseTab"}, {"CloseTab"}, review, final)
        ' Users rows for 501 and 502 let the checkout find each user's full name. User 509 used
        ' later deliberately has no row.
        Database.Execute("INSERT INTO Users (UserID, UserName, FullName, CashDrawerID) VALUES (@p0, @p1, @p2, @p3)", 501, "clerk", "Clerk Five", 4)
        Database.Execute("INSERT INTO Users (UserID, UserName, FullName, CashDrawerID) VALUES (@p0, @p1, @p2, @p3)", 502, "other", "Other Clerk", 4)

        ' The checkout records the current user and this machine's name as the workstation.
        Repository.Checkouts.CheckOut(package)
        Dim state = Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package)
        Assert.Equal("Clerk Five", state.User.FullName)
        Assert.Equal(Environment.MachineName, state.Workstation)
        ' Its own clerk can use it, and keeps it.
        Assert.True(Repository.Checkouts.CanAccess(package))
        Assert.NotNull(Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package))

        ' Another clerk cannot take it.
        Manager.DocuProUser = New DocuProUser("other", 502, "Other Clerk", "Recording", 1, 4)
        ' As user 502, CanAccess is false, and CheckOut throws with a message naming the holder,
        ' Clerk Five.
        Assert.False(Repository.Checkouts.CanAccess(package))
        Dim refused = Assert.Throws(Of InvalidOperationException)(Sub() Repository.Checkouts.CheckOut(package))
        Assert.Contains("Clerk Five", refused.Message)

        ' Once the checkout has expired, it is free again.
        Database.Execute("UPDATE Checkouts SET Expiration = @p0 WHERE ItemID = @p1", Date.Now.AddHours(-1), package.ePackageId)
        Assert.True(Repository.Checkouts.CanAccess(package))
        ' Right after CanAccess, no checkout row for user 501 remains on this package, so the
        ' expired checkout no longer counts.
        Assert.Equal(0, CInt(Database.Execute("SELECT COUNT(*) FROM Checkouts WHERE ItemID = @p0 AND UserID = @p1", package.ePackageId, 501)))
        Repository.Checkouts.CheckOut(package)
        Assert.Equal("Other Clerk", Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package).User.FullName)

        Repository.Checkouts.CheckIn(package)
        Assert.Null(Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package))

        ' A checkout by a user with no user record is refused with the same message.
        Manager.DocuProUser = New DocuProUser("gone", 509, "Gone Clerk", "Recording", 1, 4)
        ' The checkout by user 509, who has no Users row, does not throw. It is Clerk's following
        ' CheckOut that must be refused, and only the exception type is checked.
        Repository.Checkouts.CheckOut(package)
        Manager.DocuProUser = Clerk
        ' The closing CheckIn is made as Clerk, after the refused checkout.
        Assert.Throws(Of InvalidOperationException)(Sub() Repository.Checkouts.CheckOut(package))
        Repository.Checkouts.CheckIn(package)
    End Sub

    <Fact>
    Public Sub AQueueListsItsPendingPackagesForItsClerks()
        Dim review, final As Integer
        Dim package = QueuedPackage({"CloseTab"}, {"CloseTab"}, review, final)
        ' The baseline count is taken before Clerk is assigned the Review queue, so the +1 below
        ' comes from that assignment. It also keeps the check independent of packages already in
        ' the database.
        Dim pending = Repository.Packages.RetrievePendingPackageCount(Clerk.UserID)
        Database.Execute("INSERT INTO UserWorkflowTasks (UserID, TaskID, DefaultView) VALUES (@p0, @p1, 1)", Clerk.UserID, review)

        ' DefaultView 1 on the UserWorkflowTasks row gives Clerk Review only, so Final stays
        ' unauthorized and lists nothing for Clerk.
        Assert.True(Repository.Workflows.IsUserAuthorizedForQueue(review, Clerk.UserID))
        Assert.False(Repository.Workflows.IsUserAuthorizedForQueue(final, Clerk.UserID))
        Dim filter As New Domain.PackageFilter With {.Pending = True, .QueueId = review, .User = Clerk}
        Dim listed = Repository.Packages.GetPackagesForQueue(filter)
        Assert.Equal(package.ePackageId, listed.Single().ePackageId)
        Assert.Empty(Repository.Packages.GetPackagesForQueue(New Domain.PackageFilter With {.Pending = True, .QueueId = final, .User = Clerk}))
        Assert.Equal(pending + 1, Repository.Packages.RetrievePendingPackageCount(Clerk.UserID))
        Assert.True(Repository.Packages.UserHasUncheckedPackages(Clerk.UserID))
    End Sub

    <Fact>
    Public Sub DocumentTaxesAreCalculatedFromTheFormulasAndKept()
        Dim review, final As Integer
        Dim package = QueuedPackage({"CloseTab"}, {"CloseTab"}, review, final)
        Dim document = package.Package.Documents.Single()
        Utilities.Repository.Options.ChangeOptionsValue("[consideration] * 0.002", "erecording_deed_tax_formula")
        ' An empty mortgage formula leaves MortgageTax Nothing rather than zero.
        Utilities.Repository.Options.ChangeOptionsValue("", "erecording_mortgage_tax_formula")
        ' A fresh DocumentTaxes ensures the 300 comes from the formula, not from taxes the package
        ' already carried.
        document.Taxes = New DocumentTaxes()

        Repository.Taxes.CalculateTaxes(document)
        Assert.Equal(300D, document.Taxes.DeedTax.Value)
        Assert.Null(document.Taxes.MortgageTax)
        Repository.Taxes.InsertTaxes(document, package.ePackageId)

        ' Another fresh DocumentTaxes ensures the 300 read back comes from the row that
        ' InsertTaxes stored.
        document.Taxes = New DocumentTaxes()
        Repository.Taxes.RetrieveTaxes(document, package.ePackageId)
        Assert.Equal(300D, document.Taxes.DeedTax.Value)
    End Sub

End Class
