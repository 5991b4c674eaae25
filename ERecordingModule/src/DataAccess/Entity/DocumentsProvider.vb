' Reads and links the documents of an e-recording package. GetPackageDocuments joins the package's
' document links to the document rows in sequence order. For each row it builds a DocuPro.Document
' and fills it through further lookups on the same context, plus a fee lookup through
' Repository.Transactions. GetDepartment picks a department id from options, a translation table
' or the current user. CreatePackageDocumentRelationship writes one link per document through
' DocumentsSqlProvider.
Imports System.Linq
Imports ERecordingModule.Domain
Imports ERecordingModule.Domain.DocuPro
Imports ERecordingModule.DataAccess.Sql

Namespace DataAccess.Entity
Friend Class DocumentsProvider
    Inherits ADocumentProvider

    ''' <summary>
    ''' Makes one SQL call per document in package.Package.Documents; an empty list writes nothing.
    ''' </summary>
    Public Overrides Sub CreatePackageDocumentRelationship(package As IRequestPackage)
        Dim sql As New DocumentsSqlProvider

        For Each doc In package.Package.Documents
            sql.CreatePackageDocumentRelationship(package.ePackageId, doc)
        Next
    End Sub

    ''' <summary>
    ''' The configured erecording_department is used when the package has no department or when
    ''' eRecording_UsePackageDepartment is not exactly "yes". Example: with package department 3 and
    ''' the option "yes", the department whose PriaTranslationValue is 3 supplies its DeptID. With
    ''' no match, the configured department is used.
    ''' </summary>
    Public Overrides Function GetDepartment(ePackageDepartmentId As Integer?) As Integer
        ' Or evaluates both sides, so the option is read even when the package has no department.
        If Not ePackageDepartmentId.HasValue Or Repository.Options.GetValueFromOptions("eRecording_UsePackageDepartment") <> "yes" Then
            Return Repository.Options.GetValueFromOptions(Of Integer)("erecording_department")
        Else
            Dim deptID As Integer? = Nothing

            Using context = Repository.GetContext()
                Dim query = From d In context.Departments
                            Where d.PriaTranslationValue = ePackageDepartmentId
                            Select CType(d.DeptID, Integer?)

                deptID = query.FirstOrDefault()

                ' Not deptID IsNot Nothing reads as deptID Is Nothing.
                If Not deptID IsNot Nothing Then
                    deptID = Repository.Options.GetValueFromOptions(Of Integer)("erecording_department")
                End If
            End Using

            ' The current user's department is the last fallback when deptID still holds no value.
            Return If(Not deptID IsNot Nothing, Manager.DocuProUser.CurrentDeptID, deptID.Value)
        End If
    End Function

    ''' <summary>
    ''' The package's documents in sequence order, each with its creator, instrument, page images
    ''' and fee transactions.
    ''' </summary>
    Public Overrides Function GetPackageDocuments(ePackageId As Integer) As IEnumerable(Of IDocument)
        Dim documents As New List(Of IDocument)

        Using context = Repository.GetContext()
            ' ToList finishes this query before the loop, so the per-document queries below run on
            ' the same open context without an active reader.
            Dim rows = (From pd In context.ePackageDocuments
                        Join d In context.Documents On pd.DocID Equals d.DocID
                        Where pd.ePackageID = ePackageId
                        Order By pd.DocumentSequence
                        Select pd.DocumentSequence, Doc = d).ToList()

            For Each row In rows
                ' Ids are copied into locals so that the lambdas below compare against plain
                ' values.
                Dim docId = row.Doc.DocID
                Dim creatorId = row.Doc.CreatorID
                Dim document As IDocument = convertDocument(row.Doc)
                document.ePackageId = ePackageId
                document.DocumentSequence = row.DocumentSequence
                ' Gives an empty string when the creator's user row is missing.
                document.CreatedByName = convertUser(context.Users.FirstOrDefault(Function(u) u.UserID = creatorId))

                Dim instrument = context.DocInstruments.FirstOrDefault(Function(i) i.DocID = docId)
                ' convertToInstrument returns an empty instrument when no row exists, so
                ' Instrument is set for every document. InstrumentID is filled only when the row
                ' has one.
                document.Instrument = convertToInstrument(instrument)
                If instrument IsNot Nothing AndAlso instrument.InstrumentID.HasValue Then document.InstrumentID = instrument.InstrumentID.Value

                ' Images keep the order the query returns them; they are not sorted by page here.
                addImagesToDocument(context.Images.Where(Function(i) i.DocID = docId).ToList(), document)
                ' Fees come from the transactions repository, outside this context.
                addTransactionsToDocument(Repository.Transactions.GetAllTransactions(docId), document)
                documents.Add(document)
            Next
        End Using

        Return documents
    End Function

    Private Function convertDocument(doc As Document) As IDocument
        Dim iDoc As New DocuPro.Document() With {
            .Id = doc.DocID,
            .Number = doc.DocNumber,
            .Consideration = doc.Consideration,
            .MortgageAmount = doc.MortgageAmount,
            .CreatorID = doc.CreatorID,
            .eRecorded = doc.eRecorded,
            .Pages = doc.Pages,
            .ReceiptId = doc.ReceiptID,
            .RecordedDate = doc.RecordDateTime
        }

        Return iDoc
    End Function

    ''' <summary>
    ''' A null entity yields Nothing, and addImagesToDocument still adds that Nothing to the image
    ''' list.
    ''' </summary>
    Private Function convertImage(imageEntity As Image)
        If imageEntity IsNot Nothing Then
            Dim image As New DocuPro.DocumentImage With {
                .DocumentId = imageEntity.DocID.Value,
                .FileName = imageEntity.Filename,
                .RelativePath = imageEntity.RelativePath,
                .PageNumber = imageEntity.PageNumber.Value
            }

            Return image
        Else
            Return Nothing
        End If
    End Function

    Private Sub addImagesToDocument(images As IEnumerable(Of Image), document As DocuPro.Document)
        Dim list As New List(Of IDocumentImage)

        For Each img In images
            list.Add(convertImage(img))
        Next

        document.Images = list
    End Sub

    Private Function convertToInstrument(entity As DocInstrument) As IDocumentInstrument
        Dim instrument As New DocuPro.DocumentInstrument
        If entity IsNot Nothing Then
            ' Null or empty book, page and volume values become empty strings.
            instrument.Book = If(String.IsNullOrEmpty(entity.Book), String.Empty, entity.Book)
            instrument.Page = If(String.IsNullOrEmpty(entity.Page), String.Empty, entity.Page)
            instrument.VolCert = If(String.IsNullOrEmpty(entity.VolCert), String.Empty, entity.VolCert)
            instrument.DocumentId = entity.DocID.Value
        End If

        Return instrument
    End Function

    Private Function convertUser(user As User) As String
        If user IsNot Nothing Then
            Return user.FullName
        End If

        Return String.Empty
    End Function

    Private Sub addTransactionsToDocument(fees As IEnumerable(Of IFee), document As IDocument)
        document.TransactionFees = fees
    End Sub

    Private Sub addTaxesToDocument(document As IDocument)

    End Sub

End Class
End Namespace
