Imports System.Security
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Xunit

''' <summary>
''' ERecordingModule's data layer through its Repository, on the SQL Server stand-in.
''' </summary>
Public Class ERecordingModuleTests

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test, so the constructor runs before
    ''' each one. Database.Connect sets a flag under a lock, so only the first call in the process
    ''' sets the connection string and resource folder, and every later call returns at once.
    ''' </summary>
    Public Sub New()
        Database.Connect()
    End Sub

    <Fact>
    Public Sub TheServerConnectionReachesBothLayers()
        ' The connection string built by Database.Connect must contain the server name it was
        ' given, and Utilities' repository must report the very same string, so both layers read
        ' one shared setting.
        Assert.Contains(Database.ServerName, Repository.ConnectionInfo)
        Assert.Equal(Repository.ConnectionInfo, Utilities.Repository.ConnectionInfo)

        ' ERecordingModule's context and Utilities' options both answer from the stand-in's database.
        Assert.Equal(StatusType.Error, Repository.Status.GetPackageStatus(-1).Description)
        Assert.Equal("no", Utilities.Repository.Options.GetValueFromOptions("eRecording_UsePackageDepartment"))
    End Sub

    <Fact>
    Public Sub VendorCredentialsAreCheckedAgainstTheStoredHash()
        Dim code = Unique("V")
        ' The login handed to the repository below is the code with "-user" appended, the same
        ' string passed to AddVendor, so every lookup here targets this test's own vendor.
        Dim id = Packages.AddVendor(code, code & "-user", "s3cret")

        Assert.True(Repository.Vendors.AreVendorCredentialsValid(code & "-user", "s3cret"))
        ' A wrong password and an unknown login both make AreVendorCredentialsValid return False
        ' rather than throw.
        Assert.False(Repository.Vendors.AreVendorCredentialsValid(code & "-user", "wrong"))
        Assert.False(Repository.Vendors.AreVendorCredentialsValid("nobody", "s3cret"))
        Assert.Equal(id, Repository.Vendors.GetVendor(code & "-user", "s3cret").Id)
        Assert.Equal(code, Repository.Vendors.GetVendor(id).Code)
        ' Unlike AreVendorCredentialsValid, the login-and-password overload of GetVendor throws
        ' SecurityException on a wrong password instead of returning a result.
        Assert.Throws(Of SecurityException)(Sub() Repository.Vendors.GetVendor(code & "-user", "wrong"))
    End Sub

    <Fact>
    Public Sub InstrumentTypesAreTheActiveRecordableOnes()
        Dim deed = Unique("D")
        Dim paperOnly = Unique("P")
        Dim retired = Unique("R")
        ' The three types differ in one setting each: deed passes no optional argument, paperOnly
        ' sets eRecord to False and retired sets active to False. Each assertion below therefore
        ' isolates one filter.
        Packages.AddInstrument(deed, "Deed")
        Packages.AddInstrument(paperOnly, "Plat", eRecord:=False)
        Packages.AddInstrument(retired, "Old", active:=False)

        Dim codes = Repository.Instruments.GetInstrumentTypes().Select(Function(t) t.Code).ToList()
        Assert.Contains(deed, codes)
        Assert.DoesNotContain(paperOnly, codes)
        Assert.DoesNotContain(retired, codes)

        ' The lowered deed code must still find "Deed", so the lookup ignores case. Unlike
        ' GetInstrumentTypes, the lookup still finds the paper-only type, but it gives Nothing for
        ' the inactive one.
        Assert.Equal("Deed", Repository.Instruments.FindInstrumentTypeByCode(deed.ToLower()).Name)
        Assert.Equal("Plat", Repository.Instruments.FindInstrumentTypeByCode(paperOnly).Name)
        Assert.Null(Repository.Instruments.FindInstrumentTypeByCode(retired))
    End Sub

    <Fact>
    Public Sub ASubmittedPackageIsSavedAndReadBack()
        Dim code = Unique("V")
        Dim vendorId = Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Deed")
        Dim number = Unique("PKG")
        Dim request = Packages.NewPackage(number, vendorId, code, instrument)
        ' Two secondary images are combined into one multi-page image.
        For page = 1 To 2
            ' Both pages go into the embedded file of the request's first document as Secondary
            ' images. After saving they are expected back as a single stored Secondary image.
            request.Package.Documents(0).EmbeddedFile.DocumentImages.Add(New EmbeddedDocument With {.DocumentType = EmbeddedDocumentType.Secondary, .EncodedFile = Packages.EncodedPage()})
        Next

        Assert.True(Repository.Packages.IsPackageNewSubmission(number, code))
        ' Saving flips the number-and-vendor pair from new to not new and fills request.ePackageId
        ' with a positive key, which the later reads use.
        Assert.True(Repository.Packages.SaveNewlySubmittedPackage(request))

        Assert.True(request.ePackageId > 0)
        Assert.False(Repository.Packages.IsPackageNewSubmission(number, code))
        Assert.True(Repository.Packages.IsPackageStatusReceived(request.ePackageId))
        ' Database.Execute binds ePackageId to @p0. ExecuteScalar returns the first column of the
        ' first row, which is converted to Decimal before it is compared.
        Assert.Equal(12.5D, CDec(Database.Execute("SELECT DeedTax FROM ePackageDocumentTaxes WHERE ePackageID = @p0", request.ePackageId)))
        Dim images = Repository.Images.RetrievePackageImages(request.ePackageId)
        Assert.Single(images, Function(i) i.DocumentType = EmbeddedDocumentType.Primary)
        Dim combined = images.Single(Function(i) i.DocumentType = EmbeddedDocumentType.Secondary)
        ' LibTiff reads the stored bytes straight from memory. Each TIFF directory is one page, so
        ' 2 confirms the two secondary pages were merged into one image.
        Using tiff = BitMiracle.LibTiff.Classic.Tiff.ClientOpen("combined", "r", New IO.MemoryStream(combined.Image), New BitMiracle.LibTiff.Classic.TiffStream())
            Assert.Equal(2, tiff.NumberOfDirectories())
        End Using
        Assert.Equal(1, combined.DocumentSequence)
        ' Single throws unless saving wrote exactly one history record, and that record must carry
        ' the Received status.
        Assert.Equal(StatusType.Received, Repository.History.GetHistoricalRecord(request).Single().StatusType)

        Dim stored = Repository.Packages.RetrievePackage(number, code)
        Assert.Equal(request.ePackageId, stored.ePackageId)
        Assert.Equal(StatusType.Received, stored.Status.Description)
        Assert.Equal("<REQUEST_GROUP />", stored.OriginalXmlRequest)
        Assert.Equal(code, stored.SubmittingParty.Code)

        ' The same number from the same vendor is refused.
        Assert.ThrowsAny(Of Exception)(Sub() Repository.Packages.SaveNewlySubmittedPackage(Packages.NewPackage(number, vendorId, code, instrument)))
        ' An unknown package comes back as an error status, not an exception.
        Assert.Equal(StatusType.Error, Repository.Packages.RetrievePackage("none", code).Status.Description)
    End Sub

    <Fact>
    Public Sub ApprovalQueuePhasesAndCommentsFollowWhatWasSet()
        ' An approved document reads unapproved only while one of its items is unvalidated.
        Dim item As New Domain.ActionItem With {.Title = "Signature"}
        ' ActionItems is set in the same initializer as IsApproved = True, yet the getter must
        ' read False while the only item is unvalidated and True once it is validated.
        Dim document As New ERecordDocument With {.ActionItems = New List(Of IActionItem) From {item}, .IsApproved = True}
        Assert.False(document.IsApproved)
        item.IsValidated = True
        Assert.True(document.IsApproved)
        Assert.True(document.Validate())

        ' Two phases before the final one are both kept.
        Dim manager As IQueueManager = New QueueManager(Nothing, Nothing)
        ' The manager is built with Nothing for both constructor arguments, so this covers only
        ' the in-memory phase list. Definitions with priorities 1 and 2 must come out of
        ' QueuePhases in that order.
        manager.AddWorkflowsToQueues(New List(Of IQueueDefinition) From {
            New QueueDefinition(New QueueTask With {.Priority = 1, .Group = 1}, Nothing, Nothing),
            New QueueDefinition(New QueueTask With {.Priority = 2, .Group = 2}, Nothing, Nothing)})
        Assert.Equal({1, 2}, manager.QueuePhases.Select(Function(q) q.Queue.Priority))

        Dim request As New ERequestPackage(Date.Now) With {.Comments = "Call the submitter"}
        Assert.True(request.HasComments)
    End Sub

End Class
