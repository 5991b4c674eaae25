' Saves whole recording packages: the ePackage row, the original request XML, document images,
' taxes, rejections and history, with the sibling providers reached through Repository.
' SaveNewPackage validates the package, registers it with the workflow queue, inserts the row and
' writes the new identity back into package.ePackageId before it saves anything keyed by that id.
' SavePackage accepts only packages that already have an id. It archives them when the status is
' Accepted or Rejected and otherwise updates the row, then re-saves images, taxes and rejections.
' GetPackageParameters serves both the INSERT and the UPDATE and rejects a zero vendor id.
Imports System.Data
Imports System.Data.Common
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain
Imports System.Collections.Generic
Imports System.Linq
Imports System.IO
Imports System.Data.SqlTypes

Namespace DataAccess.Sql
Friend Class PackageProvider
    Inherits ADataHelper

    Public Function SavePackage(package As IRequestPackage) As Boolean
        ' Is current package, need to decide if we are changing, 
        ' changing status, deleted( or archived via Accepted or Rejected)
        If package.ePackageId > 0 Then
            ' The status, read from Status.Description as a StatusType, chooses between the
            ' archive path and a plain row update.
            Dim status As StatusType = package.Status.Description
            Select Case status
                ' Only Accepted and Rejected take the archive path. The archive call must come
                ' first because it returns the zip details that the next call records.
                Case StatusType.Accepted, StatusType.Rejected
                    'File the Current Package Information to zip, save relative path, zip name and journal number
                    Dim zip As Domain.PackageFileArchive = Repository.History.ArchivePackage(package)
                    'File the Archive Information to the database
                    Repository.Packages.SaveXmlFileInformation(package, zip)
                    'Save Current Package information to History table before archiving
                    Repository.History.CreateHistoricalRecord(package, status)
                Case Else
                    ' Every other status just rewrites the ePackage row with the package's current
                    ' values.
                    ChangePackage(package)
            End Select
            ' Runs after either branch. Each image is saved on its own, and its Id decides inside
            ' ImageSqlProvider whether the row is updated or inserted.
            For Each doc As IERecordDocument In package.FindDocuments
                For Each image As IEmbeddedDocument In doc.EmbeddedFile.DocumentImages
                    Repository.Images.SaveImage(image)
                Next
                'Save Taxes
                Repository.Taxes.UpdateTaxes(doc, package.ePackageId)
                ' Public trust tax is charged only for documents that already have an Id, while a
                ' document with Id 0 still has its taxes updated above.
                If doc.Id <> 0 Then
                    Repository.Taxes.ChargePublicTrustTax(doc, package.ePackageId)
                End If
            Next
            ' Rejections are rewritten only when the status carries errors. With none, rows
            ' already in ePackageRejections stay as they are.
            If package.Status.Errors.Count > 0 Then
                Repository.Rejections.SavePackageRejections(package, package.Status)
            End If
            SavePackage = True
        Else
            'raise an error
            Throw New InvalidOperationException("Packages must have an existing ePackageId to be resaved. Use SaveNewPackage instead.")
        End If
    End Function

    ''' <summary>
    ''' Re-saves every image of the given documents without touching package, tax or history rows.
    ''' </summary>
    Public Function SavePackageImages(documents As List(Of IERecordDocument)) As Boolean
        For Each doc As IERecordDocument In documents
            For Each image As IEmbeddedDocument In doc.EmbeddedFile.DocumentImages
                Repository.Images.SaveImage(image)
            Next
        Next
    End Function


    Public Function SaveNewPackage(package As IRequestPackage) As Boolean
        ' Validation only checks that the parties, the status and the package object are present.
        ' Any message makes the method return False without writing anything.
        Dim errors = ValidatePackage(package)

        If errors.Count = 0 Then
            ' Runs before InsertPackage, so any workflow state it sets on the package is read by
            ' GetPackageParameters for the new row.
            Repository.Workflows.InitializeQueueManagerForPackage(package)
            ' The new identity must be set on the package before images, taxes and history are
            ' saved, because each of them is keyed by package.ePackageId.
            Dim ePackageID = InsertPackage(package)

            'set primary key
            package.ePackageId = ePackageID
            ' The raw request XML is stored once, in ePackageXML, under the new id.
            SavePackageXML(ePackageID, package.OriginalXmlRequest)
            For Each doc As IERecordDocument In package.FindDocuments
                ' Each primary image is converted from EncodedFile into Image, stamped with the
                ' package id and the document's sequence, and saved as its own row.
                For Each image As IEmbeddedDocument In doc.EmbeddedFile.DocumentImages.Where(Function(docImage) docImage.DocumentType = ERecordingModule.TypeDefinition.EmbeddedDocumentType.Primary).ToList()
                    'same document sequence as the Request , set the sequence we got from Array
                    image.Image = Utilities.Extensions.Extensions.AsArray(image.EncodedFile)
                    image.ePackageId = ePackageID
                    image.DocumentSequence = doc.Sequence
                    Repository.Images.SaveImage(image)
                Next

                ' Secondary images are handled by count. None writes nothing, one is saved the
                ' same way as a primary, and two or more are merged into a single row.
                Dim imageList = doc.EmbeddedFile.DocumentImages.Where(Function(docImage) docImage.DocumentType = EmbeddedDocumentType.Secondary).ToList()
                'Save Secondary Images - note there probably won't ever be more than 1 , but the code can handle minor secondary image as well
                If imageList.Count = 1 Then
                    Dim img As IEmbeddedDocument
                    img = imageList(0)
                    img.Image = Utilities.Extensions.Extensions.AsArray(img.EncodedFile)
                    img.ePackageId = ePackageID
                    img.DocumentSequence = doc.Sequence
                    Repository.Images.SaveImage(img)
                ElseIf imageList.Count > 1 Then 'Combine into 1 image document as stream, save
                    ' Each encoded secondary image becomes a MemoryStream, and CombineImages
                    ' writes the merged result into FinalCombined; for example, three secondary
                    ' pages end up as one Secondary row.
                    Using FinalCombined As New MemoryStream()
                        Dim imageStreams As New List(Of Stream)
                        Dim imageCombiner As New TylerAtalasoft.TylerAtalasoft
                        For Each img As IEmbeddedDocument In imageList
                            Dim ms As New MemoryStream(Utilities.Extensions.Extensions.AsArray(img.EncodedFile))
                            imageStreams.Add(ms)
                        Next

                        imageCombiner.CombineImages(FinalCombined, imageStreams)

                        ' None of the original secondary image objects is saved. Only this new
                        ' document carries their merged bytes.
                        Dim minorSecondaryDocumenttoInsert = New Domain.EmbeddedDocument
                        minorSecondaryDocumenttoInsert.Image = FinalCombined.ToArray
                        minorSecondaryDocumenttoInsert.ePackageId = ePackageID
                        ' The combined image takes the document's sequence, as the other branches do.
                        minorSecondaryDocumenttoInsert.DocumentSequence = doc.Sequence
                        minorSecondaryDocumenttoInsert.DocumentType = EmbeddedDocumentType.Secondary
                        Repository.Images.SaveImage(minorSecondaryDocumenttoInsert)

                    End Using
                End If

                'Save Taxes that came with NEW package
                If doc.Taxes.DeedTax.HasValue Or doc.Taxes.MortgageTax.HasValue Then
                    ' Skipped when both deed and mortgage tax are empty, so such a document gets
                    ' no ePackageDocumentTaxes row from this path.
                    Repository.Taxes.InsertTaxes(doc, package.ePackageId)
                End If
                ' Public trust tax is charged for every document of a new package, whether or not
                ' a tax row was inserted above.
                Repository.Taxes.ChargePublicTrustTax(doc, package.ePackageId)
            Next
            ' The Received history record is written last, after every document has been saved.
            Repository.History.CreateHistoricalRecord(package, StatusType.Received)
            SaveNewPackage = True
        Else
            SaveNewPackage = False
        End If
    End Function

    Public Function SaveXmlFileInformation(package As IRequestPackage) As Boolean
        ChangePackage(package)
    End Function

    Friend Function CountPackagesNotCheckedOut(userId As Integer) As Integer
        ' Counts packages whose workflow task belongs to the user and whose id is not listed in
        ' Checkouts under item type 7. Because the WHERE filters on UserWorkflowTasks.UserID,
        ' packages with no matching task are dropped, so the LEFT JOIN acts like an inner join.
        Return GetSingleItemQuery(Of Integer)("SELECT Count(*) as Count FROM ePackage LEFT JOIN UserWorkflowTasks on ePackage.WorkflowTaskID = UserWorkflowTasks.TaskID WHERE UserWorkflowTasks.UserID = @UserID AND ePackage.ePackageID NOT IN (Select ItemID from Checkouts where Checkouts.ItemType = " & 7 & ")",
                            New Parameter("@UserID", DbType.Int32, userId))
    End Function

    Friend Sub RemovePackage(package As IRequestPackage)
        ' Deletes only the ePackage row. History, XML and rejections are removed through the
        ' delete methods of their own providers.
        Delete("DELETE FROM ePackage WHERE ePackageID = @ePackageID",
               New List(Of IDbDataParameter) From
               {
                        New Parameter("@ePackageID", package.ePackageId)
               })
    End Sub

    Protected Function InsertPackage(package As IRequestPackage) As Integer
        ' ePackageID is not in the column list, so the database assigns the key and SELECT
        ' SCOPE_IDENTITY() hands it back as the return value.
        Dim ePackageID = Insert(Of Integer)("INSERT INTO ePackage (eVendorID, StatusID, PackageNumber, SubmitterName, DateTimeReceived, XMLRelativePath, XMLFileName, WorkflowTaskID, ContactName, ContactType, ContactValue, DocumentCount, PriorPackageNumber) VALUES (@eVendorID,@StatusID,@PackageNumber,@SubmitterName, @DateTimeReceived,@XMLRelativePath,@XMLFileName, @WorkflowTaskID,@ContactName,@ContactType,@ContactValue, @DocumentCount, @PriorPackageNumber) SELECT SCOPE_IDENTITY()",
                                            GetPackageParameters(package))
        Return ePackageID
    End Function

    Protected Function ChangePackage(package As IRequestPackage) As Boolean
        ' Rewrites every column from the package, including DateTimeReceived, which becomes the
        ' current time whenever DateTimeOf has no value.
        Update("UPDATE ePackage SET eVendorID = @eVendorID, StatusID = @StatusID, PackageNumber = @PackageNumber, SubmitterName = @SubmitterName, DateTimeReceived = @DateTimeReceived, WorkflowTaskID = @WorkflowTaskID, XMLRelativePath = @XMLRelativePath, XMLFileName = @XMLFileName, ContactName = @ContactName, ContactType = @ContactType, ContactValue = @ContactValue, DocumentCount = @DocumentCount, PriorPackageNumber = @PriorPackageNumber WHERE ePackageID = @ePackageID",
            GetPackageParameters(package))
    End Function

    Protected Function SavePackageXML(ePackageId As Integer, xml As String) As Boolean
        Dim params As New List(Of IDbDataParameter)
        params.Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
        params.Add(New Parameter("@FullXML", DbType.String, xml))

        ' True when the identity read back from the XML insert is above zero.
        Dim result = Insert(Of Integer)("INSERT INTO ePackageXML (ePackageID, FullXML) VALUES (@ePackageID, @FullXML) SELECT SCOPE_IDENTITY()", params)

        Return result > 0
    End Function

    ''' <summary>
    ''' Collects one message for each required object that is missing. An empty list means the
    ''' package may be saved. Ids and contact fields are not checked here.
    ''' </summary>
    Private Function ValidatePackage(package As IRequestPackage) As List(Of String)
        Dim messages As New List(Of String)
        If package.SubmittingParty Is Nothing Then messages.Add("Submitting Party is null")
        If package.RequestingParty Is Nothing Then messages.Add("Requesting Party is null")
        If package.ReceivingParty Is Nothing Then messages.Add("Receiving Party is null")
        If package.Status Is Nothing Then messages.Add("Status of Request is null")
        If package.Package Is Nothing Then messages.Add("Package is null")
        Return messages
    End Function

    Private Function GetPackageParameters(package As IRequestPackage) As List(Of IDbDataParameter)
        ' Checked before any parameter is built, so both the insert and the update stop with
        ' InvalidConstraintException when the vendor id is 0.
        If package.SubmittingParty.Id = 0 Then Throw New InvalidConstraintException("eVendor Id must have a value")

        Dim params As New List(Of IDbDataParameter)

        params.Add(New Parameter("@ePackageID", DbType.Int32, package.ePackageId))
        params.Add(New Parameter("@eVendorID", DbType.Int32, package.SubmittingParty.Id))
        ' Status values of zero or below are stored as StatusType.Error; for example, a
        ' Description converting to 0 saves the Error id, while 3 saves 3.
        params.Add(New Parameter("@StatusID", DbType.Int32, If(CInt(package.Status.Description) > 0, CInt(package.Status.Description), StatusType.Error)))
        ' The number from the Package object wins, and PackageNumber is used only when Package is
        ' Nothing.
        params.Add(New Parameter("@PackageNumber", DbType.String, If(package.Package Is Nothing, package.PackageNumber, package.Package.Number)))
        params.Add(New Parameter("@SubmitterName", DbType.String, package.SubmitterName))
        params.Add(New Parameter("@DateTimeReceived", DbType.DateTime, If(package.DateTimeOf.HasValue, package.DateTimeOf.Value, Date.Now)))
        params.Add(New Parameter("@XMLRelativePath", DbType.String, package.XmlRelativePath))
        params.Add(New Parameter("@XMLFileName", DbType.String, package.XmlFileName))
        ' A package without a queue id gets SQL NULL through SqlInt32.Null.
        params.Add(New Parameter("@WorkflowTaskID", DbType.Int32, If(package.CurrentQueueId.HasValue, New SqlInt32(package.CurrentQueueId.Value), SqlInt32.Null)))
        ' Missing contact fields are stored as empty strings, not NULL.
        params.Add(New Parameter("@ContactName", DbType.String, If(package.RequestingParty.ContactName Is Nothing, "", package.RequestingParty.ContactName)))
        params.Add(New Parameter("@ContactType", DbType.String, If(package.RequestingParty.ContactType Is Nothing, "", package.RequestingParty.ContactType)))
        params.Add(New Parameter("@ContactValue", DbType.String, If(package.RequestingParty.ContactValue Is Nothing, "", package.RequestingParty.ContactValue)))
        params.Add(New Parameter("@DocumentCount", DbType.Int32, package.DocumentCount))
        ' Unlike the contact fields, a missing prior package number is stored as NULL.
        params.Add(New Parameter("@PriorPackageNumber", DbType.String, If(package.PriorPackageNumber Is Nothing, SqlString.Null, New SqlString(package.PriorPackageNumber))))
        Return params
    End Function

End Class
End Namespace
