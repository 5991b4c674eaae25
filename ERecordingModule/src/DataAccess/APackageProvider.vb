Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes save, read, queue and purge packages.
''' </summary>
Public MustInherit Class APackageProvider

    ''' <summary>
    ''' In the Entity PackageProvider this is True when no stored package pairs this number with
    ''' this vendor code. The package number alone does not decide it.
    ''' </summary>
    Public MustOverride Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean
    Public MustOverride Function IsPackageStatusReceived(ePackageId As Integer) As Boolean
    ''' <summary>
    ''' In the Entity PackageProvider, a number already stored for the vendor throws an exception
    ''' instead of returning False.
    ''' </summary>
    Public MustOverride Function SaveNewlySubmittedPackage(package As IRequestPackage) As Boolean
    Public MustOverride Function SavePackage(package As IRequestPackage) As Boolean
    Public MustOverride Function SavePackageImages(documents As List(Of IERecordDocument)) As Boolean
    ''' <summary>
    ''' The Entity PackageProvider copies the archive's relative path and file name onto the package
    ''' before saving.
    ''' </summary>
    Public MustOverride Function SaveXmlFileInformation(package As IRequestPackage, archiver As PackageFileArchive) As Boolean
    Public MustOverride Function RetrievePackageFromStorage(packageId As Integer) As IRequestPackage
    ''' <summary>
    ''' The Entity PackageProvider shares one lookup between this and RetrieveRejected. A missing
    ''' package gives a request with Error status and a message, not Nothing.
    ''' </summary>
    Public MustOverride Function RetrievePackage(packageNumber As String, vendorCode As String) As IRequestPackage
    Public MustOverride Function RetrievePendingPackageCount() As Integer
    ''' <summary>
    ''' The parameterless overload counts every Received package. This one counts only packages on
    ''' the user's workflow tasks, and it may leave out the given request.
    ''' </summary>
    Public MustOverride Function RetrievePendingPackageCount(userID As Integer, Optional request As IRequestPackage = Nothing) As Integer
    Public MustOverride Function RetrieveRejected(packageNumber As String, vendorCode As String) As IRequestPackage
    Public MustOverride Function GetAll(type As TypeDefinition.ProcessType) As IEnumerable(Of IRequestPackage)
    Public MustOverride Function GetPackagesForQueue(filter As Domain.PackageFilter) As IEnumerable(Of IRequestPackage)
    Public MustOverride Function GetSinglePackageForQueue(packageId As Integer) As IRequestPackage
    Public MustOverride Function GetStartingWorkflowId(package As IRequestPackage) As Integer
    ''' <summary>
    ''' This returns the workflow task id the package was reset to, which comes from
    ''' GetStartingWorkflowId.
    ''' </summary>
    Public MustOverride Function ResetPackage(package As IRequestPackage, packageConverter As IConversionController) As Integer
    Public MustOverride Function UserHasUncheckedPackages(userId As Integer) As Boolean
    Public MustOverride Sub PurgePackage(requestPackage As IRequestPackage)
    ''' <summary>
    ''' This takes a receipt id, not a package id. The package is found through the receipt, and a
    ''' receipt with no package changes nothing.
    ''' </summary>
    Public MustOverride Sub VoidedReceiptPackageProcess(receiptId As Integer)

End Class
End Namespace
