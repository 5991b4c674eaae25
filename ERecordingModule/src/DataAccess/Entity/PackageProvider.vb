' Reads and writes e-recording package records through Entity Framework contexts obtained from
' Repository.GetContext, hands most inserts and updates to DataAccess.Sql.PackageProvider, and
' turns query results into IRequestPackage objects through the populateRequest overloads. Each
' method that queries opens its own context and materializes what it needs before that context is
' disposed. ResetPackage sends a package back to the task chosen by GetStartingWorkflowId, deletes
' its child rows, rehydrates it from XML and saves its images and taxes again. Single-package
' lookups that find no row return a package with Error status.
Imports System.IO
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports TylerAtalasoft

Namespace DataAccess.Entity
  Partial Public Class PackageProvider
    Inherits APackageProvider

    ''' <summary>
    ''' Returns True when no ePackage row matches both the package number and the vendor code. The
    ''' join on eVendorID means the same number under a different vendor still counts as new.
    ''' </summary>
    Public Overrides Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean
      Dim package As ePackage
      Using context = Repository.GetContext()
        package = (From doc In context.ePackage
                   Join v In context.eVendors On doc.eVendorID Equals v.eVendorID
                   Where doc.PackageNumber = packageNumber And v.VendorCode = vendorCode
                   Select doc).FirstOrDefault()
      End Using

      Return package Is Nothing
    End Function
    ''' <summary>
    ''' Returns False both when no package has this id and when its status is anything other than
    ''' Received.
    ''' </summary>
    Public Overrides Function IsPackageStatusReceived(ePackageId As Integer) As Boolean
      Dim package As ePackage
      Using context = Repository.GetContext()
        package = (From doc In context.ePackage
                   Where doc.ePackageID = ePackageId).FirstOrDefault()

      End Using
      If package IsNot Nothing AndAlso package.StatusID = StatusType.Received Then
        Return True
      End If

      Return False
    End Function
    ''' <summary>
    ''' The duplicate check uses the package number and SubmittingParty.Code. An existing package
    ''' raises an Exception instead of returning False.
    ''' </summary>
    Public Overrides Function SaveNewlySubmittedPackage(package As IRequestPackage) As Boolean
      If Me.IsPackageNewSubmission(package.PackageNumber, package.SubmittingParty.Code) = True Then
        Dim handler As New DataAccess.Sql.PackageProvider()
        Return handler.SaveNewPackage(package)
      Else
        Throw New Exception(String.Format("Cannot Save Package number {0}, it already exists.", package.PackageNumber))
      End If
    End Function
    Public Overrides Function SavePackage(package As IRequestPackage) As Boolean
      Dim handler As New DataAccess.Sql.PackageProvider()
      Return handler.SavePackage(package)
    End Function
    Public Overrides Function SavePackageImages(documents As List(Of IERecordDocument)) As Boolean
      Dim handler As New DataAccess.Sql.PackageProvider()
      Return handler.SavePackageImages(documents)
    End Function
    ''' <summary>
    ''' The archive's path and file name are written onto the caller's package before the save, so
    ''' the package keeps them even if the save reports failure.
    ''' </summary>
    Public Overrides Function SaveXmlFileInformation(package As IRequestPackage, archiver As PackageFileArchive) As Boolean
      package.XmlRelativePath = archiver.RelativePath
      package.XmlFileName = archiver.FileName
      Dim handler As New DataAccess.Sql.PackageProvider()
      Return handler.SaveXmlFileInformation(package)
    End Function
    ''' <summary>
    ''' This lookup and RetrievePackage never return Nothing for a missing row. They return a
    ''' package whose Status is Error and whose Errors list holds the lookup message.
    ''' </summary>
    Public Overrides Function RetrievePackageFromStorage(packageId As Integer) As IRequestPackage
      Return Me.getSingleRequest(packageId)
    End Function
    Public Overrides Function RetrievePackage(packageNumber As String, vendorCode As String) As IRequestPackage
      Return Me.getSingleRequest(packageNumber, vendorCode)
    End Function
    Public Overrides Function RetrievePendingPackageCount() As Integer
      Dim packages As IQueryable(Of ePackage)

      Using context = Repository.GetContext()
        packages = (From package In context.ePackage
                   Where package.StatusID = StatusType.Received
                   Select package)
        If packages IsNot Nothing Then
          Return packages.Count()
        End If
      End Using

      Return 0
    End Function

    ''' <summary>
    ''' Counts Received packages whose WorkflowTaskID is one of this user's tasks. The join yields
    ''' one row per matching task id, so a task listed twice for the user counts its packages twice.
    ''' </summary>
    Public Overrides Function RetrievePendingPackageCount(userID As Integer, Optional request As IRequestPackage = Nothing) As Integer
      Using context = Repository.GetContext()
        Dim taskIds = (From q In context.UserWorkflowTasks
                       Where q.UserID = userID
                       Select q.TaskID)

        Dim packages = (From p In context.ePackage
                        Join q In taskIds On p.WorkflowTaskID Equals q
                        Where p.StatusID = StatusType.Received)
        If request IsNot Nothing Then
          ' When the given request's CurrentQueueId is not one of the user's tasks, that request's
          ' own package is left out of the count. For example, with user tasks {3, 5} and a
          ' request in queue 7 with id 42, rows for package 42 are excluded.
          If Not taskIds.Where(Function(x) x = request.CurrentQueueId).Any() Then
            packages = packages.Where(Function(q) q.p.ePackageID <> request.ePackageId)
          End If
        End If
        If packages IsNot Nothing Then
          Return packages.Count()
        End If
      End Using

      Return 0
    End Function

    ''' <summary>
    ''' Same lookup as RetrievePackage. It does not check that the package's status is Rejected.
    ''' </summary>
    Public Overrides Function RetrieveRejected(packageNumber As String, vendorCode As String) As IRequestPackage
      Return Me.getSingleRequest(packageNumber, vendorCode)
    End Function
    ''' <summary>
    ''' Only WithXML produces packages. NoXML and any other value return Nothing rather than an
    ''' empty list.
    ''' </summary>
    Public Overrides Function GetAll(type As TypeDefinition.ProcessType) As IEnumerable(Of IRequestPackage)
      Select Case type
        Case ProcessType.WithXML
          Return Me.getAllWithXml()
        Case ProcessType.NoXML
          Return Nothing
      End Select
      Return Nothing
    End Function
    ''' <summary>
    ''' A missing or unauthorized filter gives an empty list. Otherwise the filtered query runs and
    ''' leaves the XML unloaded.
    ''' </summary>
    Public Overrides Function GetPackagesForQueue(filter As Domain.PackageFilter) As IEnumerable(Of IRequestPackage)
      If filter IsNot Nothing AndAlso filter.IsAuthorized Then
        Return Me.filteredPackagesWithoutXML(filter)
      End If
      Return New List(Of IRequestPackage)
    End Function
    Public Overrides Function GetSinglePackageForQueue(packageId As Integer) As IRequestPackage
      Return Nothing
    End Function
    Public Overrides Function GetStartingWorkflowId(package As IRequestPackage) As Integer
      Dim wtid As Int32?
      Using context = Repository.GetContext()
        ' Joins the package's documents to instruments with non-blank codes by case-insensitive
        ' code, then to schema tasks and workflow tasks. Rows are ordered by ReportSort, then
        ' TaskID, then SchemaID, so q.First() is the lowest-sorted task. If no document matches an
        ' instrument, q.First() throws InvalidOperationException.
        Dim q = (From d In package.Package.Documents
                 Join i In context.Instruments.Where(Function(item) item.Code.Trim() <> String.Empty) On d.InstrumentCode.ToLower Equals i.Code.ToLower
                 Join s In context.WorkflowSchemaTasks On i.eRecordingSchemaID Equals s.SchemaID
                 Join t In context.WorkflowTasks On s.TaskID Equals t.TaskID
                 Order By t.ReportSort, s.TaskID, s.SchemaID
                 Select s.TaskID, s.SchemaID, t.Group, t.ReportSort)
        ' g is the smallest ReportSort of a row that belongs to another group and sorts after the
        ' first row. It is empty when no such row exists.
        Dim g = (q.Where(Function(x) x.Group <> q.First().Group And x.ReportSort > q.First().ReportSort).Min(Function(m) m.ReportSort))
        ' Picks the highest-sorted task of the first row's group that lies below g. For example,
        ' rows (sort 1, A, task 10), (2, A, 11), (3, B, 12), (4, A, 13) give g = 3 and result task
        ' 11. With g empty the bound becomes x.ReportSort + 1, which admits every row of the
        ' group.
        wtid = q.Where(Function(x) x.Group = q.First.Group And x.ReportSort < If(g, x.ReportSort + 1)).OrderByDescending(Function(m) m.ReportSort).First.TaskID
      End Using
      Return wtid.Value
    End Function
    ''' <summary>
    ''' The starting task is computed before anything is deleted, so a package with no matching
    ''' instrument throws with its data untouched.
    ''' </summary>
    Public Overrides Function ResetPackage(package As IRequestPackage, packageConverter As IConversionController) As Integer
      Dim startingWorkflowId = Me.GetStartingWorkflowId(package)
      Dim failure As Exception = Nothing

      Using context As brateno_eRecordingEntities = Repository.GetContext()
        Dim dbPackage = (From p In context.ePackage Where p.ePackageID = package.ePackageId).First()
        dbPackage.WorkflowTaskID = startingWorkflowId

        Dim images = (From i In context.ePackageImages Where i.ePackageID = dbPackage.ePackageID).ToList
        For Each image In images
          context.DeleteObject(image)
        Next
        Dim documentTax = (From t In context.ePackageDocumentTaxes Where t.ePackageID = dbPackage.ePackageID).ToList
        For Each tax In documentTax
          context.DeleteObject(tax)
        Next
        Dim rejections = (From r In context.ePackageRejections Where r.ePackageID = dbPackage.ePackageID).ToList
        For Each rejection In rejections
          context.DeleteObject(rejection)
        Next

        Dim imageMetas = (From i In context.TemporaryERecordingDocumentFields Where i.ePackageId = dbPackage.ePackageID).ToList
        For Each imageMeta In imageMetas
          context.DeleteObject(imageMeta)
        Next

        ' Commits the new WorkflowTaskID and the deletions before any document is rebuilt. A later
        ' document failure leaves these committed, along with any images already saved.
        context.SaveChanges()
        Dim documents As List(Of IERecordDocument)

        package.IsRehydrated = False
        ' With ePackageId 0 the converter reads the images from the XML alone and stores none, so
        ' each image is saved once below.
        package.ePackageId = 0
        packageConverter.Rehydrate(package)
        ' Restoring the real id means the images and taxes saved below attach to the existing
        ' package row.
        package.ePackageId = dbPackage.ePackageID
        documents = package.FindDocuments().ToList()

        For Each doc In documents
          ' An exception here skips the rest of this document's images and taxes; the loop still
          ' goes on to the next document, and the first exception is thrown after it.
          Try
            ' Each primary image has its Id cleared and takes the package id, then is saved under
            ' its own DocumentSequence. The cast to Domain.EmbeddedDocument throws for any other
            ' IEmbeddedDocument implementation, and the Catch records that as the failure.
            For Each primaryDocImage In (From docImage In doc.EmbeddedFile.DocumentImages Where docImage.DocumentType = EmbeddedDocumentType.Primary).ToList()
              primaryDocImage.Id = Nothing
              Dim primaryImage As Domain.EmbeddedDocument = primaryDocImage
              primaryImage.Image = primaryImage.Image
              primaryImage.ePackageId = package.ePackageId
              primaryImage.DocumentSequence = primaryImage.DocumentSequence
              Repository.Images.SaveImage(primaryImage)
            Next

            Dim secondaryDocImages = (From docImage In doc.EmbeddedFile.DocumentImages Where docImage.DocumentType = EmbeddedDocumentType.Secondary).ToList()
            Dim secondaryDocImage As IEmbeddedDocument
            Dim imageCount = secondaryDocImages.Count
            ' With no secondary images nothing is saved. One image is stored as is under
            ' doc.Sequence. Several are combined into a single secondary image that also takes
            ' doc.Sequence.
            If imageCount = 1 Then
              secondaryDocImage = secondaryDocImages(0)
              secondaryDocImage.Image = secondaryDocImage.EncodedFile.AsArray()
              secondaryDocImage.ePackageId = package.ePackageId
              secondaryDocImage.DocumentSequence = doc.Sequence
              Repository.Images.SaveImage(secondaryDocImage)
            ElseIf imageCount > 1 Then
              ' Each secondary file is wrapped in its own MemoryStream and merged into returnMS by
              ' CombineImages. The merged bytes are then stored as one Secondary row. For example,
              ' three secondary images become one saved image.
              Using returnMS = New MemoryStream()
                Dim imageStreams = New List(Of Stream)
                Dim imageCombiner = New TylerAtalasoft.TylerAtalasoft
                For Each sdi In secondaryDocImages
                  Dim ms = New MemoryStream(sdi.EncodedFile.AsArray)
                  imageStreams.Add(ms)
                Next
                Call imageCombiner.CombineImages(returnMS, imageStreams)

                Dim newDoc = New Domain.EmbeddedDocument With {
                    .Image = returnMS.ToArray(),
                    .ePackageId = package.ePackageId,
                    .DocumentSequence = doc.Sequence,
                    .DocumentType = EmbeddedDocumentType.Secondary}
                Repository.Images.SaveImage(newDoc)
              End Using
            End If

            ' Taxes are inserted only when a deed or mortgage tax was calculated.
            ' ChargePublicTrustTax runs for every document that reaches this point.
            Repository.Taxes.CalculateTaxes(doc)

            If doc.Taxes.DeedTax.HasValue Or doc.Taxes.MortgageTax.HasValue Then
              Repository.Taxes.InsertTaxes(doc, package.ePackageId)
            End If
            Repository.Taxes.ChargePublicTrustTax(doc, package.ePackageId)
          Catch ex As Exception
            If failure Is Nothing Then failure = ex
          End Try

        Next
      End Using
      ' Wraps the first recorded exception, so later document errors are lost. In that case the
      ' send-status event is not raised.
      If failure IsNot Nothing Then Throw New ApplicationException("The package could not be reset.", failure)
      ' This is raised once per reset after the context is closed, only when every document was
      ' rebuilt above.
      package.StateController.RaiseSendStatus(New Utilities.Contracts.TypeEventArgs(Of IRequestPackage)(package))

      Return startingWorkflowId
    End Function
    ''' <summary>
    ''' Any nonzero count from the Sql provider, including a negative one, reports True.
    ''' </summary>
    Public Overrides Function UserHasUncheckedPackages(userId As Integer) As Boolean
      Dim handler As New DataAccess.Sql.PackageProvider()
      Dim returnedInt As Integer = handler.CountPackagesNotCheckedOut(userId)
      If returnedInt = 0 Then
        Return False
      Else
        Return True
      End If
    End Function
    ''' <summary>
    ''' Removes the package row through the Sql provider first, then its rejections, stored XML and
    ''' history through their repositories.
    ''' </summary>
    Public Overrides Sub PurgePackage(requestPackage As IRequestPackage)
      Dim handler As New DataAccess.Sql.PackageProvider()
      handler.RemovePackage(requestPackage)
      Repository.Rejections.RemoveRejectionsForPackage(requestPackage)
      Repository.PackageXML.RemoveXmlPackage(requestPackage)
      Repository.History.RemoveHistoryForPackage(requestPackage)
    End Sub
    ''' <summary>
    ''' Does nothing when the receipt matches no package. Otherwise it marks the package Rejected,
    ''' adds a history row and deletes its images, documents and taxes. All of these are committed
    ''' by the single SaveChanges at the end.
    ''' </summary>
    Public Overrides Sub VoidedReceiptPackageProcess(receiptId As Integer)
      Using context = Repository.GetContext()
        Dim package = (From r In context.Receipts Join p In context.ePackage On r.ePackageID Equals p.ePackageID
                       Where r.ReceiptID = receiptId).Select(Function(q) q.p).FirstOrDefault()

        If package Is Nothing Then Return
        package.StatusID = StatusType.Rejected
        ' The archive files are moved before SaveChanges. If the save fails, the files have moved
        ' while the database rows are unchanged.
        PackageFileArchive.Move(package, PackageFileArchive.FileProcessType.OverturnStatus)

        Dim updatedHistory = New ePackageHistory() With {
                    .Details = $"ePackage was rejected from voiding by {Manager.DocuProUser.UserName } from {Environment.MachineName}.",
                    .ePackageID = package.ePackageID,
                    .DateTime = Now,
                    .StatusID = StatusType.Rejected,
                    .UserID = Manager.DocuProUser.UserID,
                    .Workstation = Environment.MachineName,
                    .Title = "Rejected"}
        context.AddToePackageHistory(updatedHistory)

        'Remove Images
        Dim images = (From i In context.ePackageImages Where i.ePackageID = package.ePackageID).ToList
        For Each img In images
          context.DeleteObject(img)
        Next

        'Remove Documents
        Dim documents = (From doc In context.ePackageDocuments Where doc.ePackageID = package.ePackageID).ToList
        For Each doc In documents
          context.DeleteObject(doc)
        Next

        'Remove Taxes
        Dim documentTaxes = (From t In context.ePackageDocumentTaxes Where t.ePackageID = package.ePackageID).ToList()
        For Each t In documentTaxes
          context.DeleteObject(t)
        Next
        context.SaveChanges()
      End Using
    End Sub

    ''' <summary>
    ''' Passes lookInArchiveForXml as True, so each package without a stored XML row reads its XML
    ''' from the file archive while the context is still open.
    ''' </summary>
    Private Function getAllWithXml() As IEnumerable(Of IRequestPackage)
      Dim requests As New List(Of IRequestPackage), q As IQueryable(Of PackageQueryRepository)

      Using context = Repository.GetContext()
        q = New PackageQuery().Query(context)
        For Each repo As PackageQueryRepository In q
          Dim request As IRequestPackage = populateRequest(repo.Package, repo.Xml, repo.Status, repo.Rejections, repo.Vendor, True)
          requests.Add(request)
        Next
      End Using

      Return requests
    End Function
    ''' <summary>
    ''' Wraps the XML-free query in the filter decorator. Because xml is Nothing and the archive
    ''' flag is False, OriginalXmlRequest stays unset. This path uses the overload that also fills
    ''' QueueDateTime, contact info and prior package number.
    ''' </summary>
    Private Function filteredPackagesWithoutXML(filter As Domain.PackageFilter) As IEnumerable(Of IRequestPackage)
      Dim requests As New List(Of IRequestPackage), q As IQueryable(Of PackageQueryRepository)

      Using context = Repository.GetContext()
        q = New PackageQueryFiltered(New PackageQueryWithoutXml(), filter).Query(context)
        For Each repo As PackageQueryRepository In q
          Dim request As IRequestPackage = populateRequest(repo.Package, Nothing, repo.Status, repo.Rejections, repo.Vendor, False, repo.QueueDateTime)
          requests.Add(request)
        Next
      End Using

      Return requests
    End Function
    Private Function findSinglePackageWithoutXML(ePackageId As Integer)
      Dim repo As PackageQueryRepository
      Dim request As IRequestPackage

      Using context = Repository.GetContext()
        Dim q = New PackageIdQuery(New PackageQueryWithoutXml(), ePackageId).Query(context)
        repo = q.FirstOrDefault()
      End Using
      request = populateRequest(repo.Package, Nothing, repo.Status, repo.Rejections, repo.Vendor, False)

      Return request
    End Function
    Private Function getSingleRequest(packageId As Integer) As IRequestPackage
      Dim pack As PackageQueryRepository

      Using context = Repository.GetContext()
        pack = New PackageIdQuery(New PackageQuery(), packageId).Query(context).FirstOrDefault()
      End Using

      Return Me.createRequestFromRepository(pack, String.Format("No package found for package id: {0}", packageId))
    End Function
    ''' <summary>
    ''' Chains the package number and vendor filters over the base query and keeps only the first
    ''' match.
    ''' </summary>
    Private Function getSingleRequest(packagenumber As String, vendorCode As String) As IRequestPackage
      Dim pack As PackageQueryRepository, request As IRequestPackage

      Using context = Repository.GetContext()
        Dim q = New PackageVendorQuery(New PackageNumberQuery(New PackageQuery(), packagenumber), vendorCode).Query(context)
        pack = q.FirstOrDefault()

      End Using
      request = Me.createRequestFromRepository(pack, String.Format("No package found for package with number: {0} for vendor: {1}", packagenumber, vendorCode))

      Return request
    End Function
    ''' <summary>
    ''' A missing repository row never yields Nothing. A repository whose Package is Nothing still
    ''' does, through populateRequest.
    ''' </summary>
    Private Function createRequestFromRepository(repository As PackageQueryRepository, onNullRepositoryMessage As String) As IRequestPackage
      Dim request As IRequestPackage
      If repository IsNot Nothing Then
        request = Me.populateRequest(repository.Package, repository.Xml, repository.Status, repository.Rejections, repository.Vendor, True)
      Else
        request = New Domain.ERequestPackage()
        Dim reqStatus = New Domain.Status With {.Description = StatusType.Error}
        reqStatus.Errors.Add(New Domain.RecordingError With {.Message = onNullRepositoryMessage})
        request.Status = reqStatus
      End If
      Return request
    End Function
    ''' <summary>
    ''' Returns Nothing when request is Nothing. status and rejections must be non-null, because
    ''' their members are read without checks. SubmittingParty is always created but is filled in
    ''' only when a vendor is supplied.
    ''' </summary>
    Private Function populateRequest(request As ePackage,
                                     xml As ePackageXML,
                                     status As ePackageStatus,
                                     rejections As IEnumerable(Of ePackageRejections),
                                     vendor As eVendors,
                                     lookInArchiveForXml As Boolean) As IRequestPackage
      Dim req As IRequestPackage = Nothing

      If request IsNot Nothing Then
        req = New ERequestPackage(request.ePackageID, request.DateTimeReceived)
        req.XmlFileName = request.XMLFileName
        req.XmlRelativePath = request.XMLRelativePath
        req.PackageNumber = request.PackageNumber
        req.CurrentQueueId = request.WorkflowTaskID
        req.SubmitterName = request.SubmitterName
        req.SubmittingParty = New SubmittingParty
        req.DocumentCount = request.DocumentCount
        req.HasPriorRejection = (rejections.Count > 0)
        req.IsGovToGov = request.IsGovToGov
        req.GovToGovePackageFileName = request.GovToGovePackageFileName
        If vendor IsNot Nothing Then
          req.SubmittingParty.UnparsedName = vendor.VendorName
          req.SubmittingParty.Code = vendor.VendorCode
          req.SubmittingParty.Type = PartyType.eVendor
          req.SubmittingParty.Id = vendor.eVendorID
          req.SubmittingParty.PaymentType = vendor.PaymentType
          req.SubmittingParty.CustomerId = vendor.CustomerID
        End If
        req.Status = New Status() With {.Description = status.StatusID}

        ' Rejection rows become status errors only for Rejected, Error and Received packages.
        ' Received is included, so queued packages carry their recorded rejections.
        If req.Status.Description = StatusType.Rejected Or req.Status.Description = StatusType.Error Or req.Status.Description = StatusType.Received Then
          For Each rejection In Repository.Rejections.ConvertData(rejections)
            req.Status.Errors.Add(rejection)
          Next
        End If

        ' A stored XML row takes precedence. The archive is read only when there is no such row
        ' and the flag is set; otherwise OriginalXmlRequest is left unset.
        If xml IsNot Nothing Then
          req.OriginalXmlRequest = xml.FullXML
        ElseIf lookInArchiveForXml Then
          Dim archiver As New PackageFileArchive(req)
          req.OriginalXmlRequest = archiver.Retrieve()
        End If

      End If

      Return req
    End Function
    ''' <summary>
    ''' Matches the six-argument overload except that it also sets QueueDateTime,
    ''' SubmitterContactInfo and PriorPackageNumber. Packages built by the other overload leave
    ''' these three unset.
    ''' </summary>
    Private Function populateRequest(request As ePackage,
                                     xml As ePackageXML,
                                     status As ePackageStatus,
                                     rejections As IEnumerable(Of ePackageRejections),
                                     vendor As eVendors,
                                     lookInArchiveForXml As Boolean,
                                     queueDateTime As Date?) As IRequestPackage
      Dim req As IRequestPackage = Nothing

      If request IsNot Nothing Then
        req = New ERequestPackage(request.ePackageID, request.DateTimeReceived)
        req.QueueDateTime = queueDateTime
        req.XmlFileName = request.XMLFileName
        req.XmlRelativePath = request.XMLRelativePath
        req.PackageNumber = request.PackageNumber
        req.CurrentQueueId = request.WorkflowTaskID
        req.SubmitterName = request.SubmitterName
        req.SubmittingParty = New SubmittingParty
        req.DocumentCount = request.DocumentCount
        req.HasPriorRejection = (rejections.Count > 0)
        req.SubmitterContactInfo = request.ContactValue
        req.PriorPackageNumber = request.PriorPackageNumber
        req.IsGovToGov = request.IsGovToGov
        req.GovToGovePackageFileName = request.GovToGovePackageFileName
        If vendor IsNot Nothing Then
          req.SubmittingParty.UnparsedName = vendor.VendorName
          req.SubmittingParty.Code = vendor.VendorCode
          req.SubmittingParty.Type = PartyType.eVendor
          req.SubmittingParty.Id = vendor.eVendorID
          req.SubmittingParty.PaymentType = vendor.PaymentType
          req.SubmittingParty.CustomerId = vendor.CustomerID
        End If
        req.Status = New Status() With {.Description = status.StatusID}

        If req.Status.Description = StatusType.Rejected Or req.Status.Description = StatusType.Error Or req.Status.Description = StatusType.Received Then
          For Each rejection In Repository.Rejections.ConvertData(rejections)
            req.Status.Errors.Add(rejection)
          Next
        End If

        If xml IsNot Nothing Then
          req.OriginalXmlRequest = xml.FullXML
        ElseIf lookInArchiveForXml Then
          Dim archiver As New PackageFileArchive(req)
          req.OriginalXmlRequest = archiver.Retrieve()
        End If

      End If

      Return req
    End Function

  End Class
End Namespace
