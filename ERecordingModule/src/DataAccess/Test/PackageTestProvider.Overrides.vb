' Package provider overrides for the test data access namespace, completing a partial class that
' derives from APackageProvider. GetPackagesForQueue is the only member with a statement: it
' routes every queue request through GetAll. Every other override has an empty body, so these
' functions return their type's default (False, 0 or Nothing) and the subs do nothing.
Namespace DataAccess.Test
    Partial Friend Class PackageTestProvider
        Inherits APackageProvider

        Public Overrides Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean

        End Function

        Public Overrides Function GetAll(type As TypeDefinition.ProcessType) As IEnumerable(Of IRequestPackage)

        End Function

        Public Overrides Function GetPackagesForQueue(filter As Domain.PackageFilter) As IEnumerable(Of IRequestPackage)
            ' The filter argument is not used; the result of GetAll for NoXML must implement
            ' IList(Of IRequestPackage) or DirectCast throws InvalidCastException, while a Nothing
            ' result passes through as Nothing.
            Return DirectCast(GetAll(TypeDefinition.ProcessType.NoXML), IList(Of IRequestPackage))
        End Function

        Public Overrides Function RetrievePackageFromStorage(packageId As Integer) As IRequestPackage

        End Function

        Public Overrides Function SaveNewlySubmittedPackage(package As IRequestPackage) As Boolean

        End Function

        Public Overrides Function SaveXmlFileInformation(package As IRequestPackage, archiver As Domain.PackageFileArchive) As Boolean

        End Function
        Public Overrides Sub PurgePackage(requestPackage As IRequestPackage)

        End Sub

        Public Overrides Function GetSinglePackageForQueue(packageId As Integer) As IRequestPackage

        End Function
        Public Overrides Function IsPackageStatusReceived(ePackageId As Integer) As Boolean

        End Function
        Public Overrides Function RetrievePendingPackageCount() As Integer

        End Function
        Public Overrides Function UserHasUncheckedPackages(userId As Integer) As Boolean

        End Function
        ''' <summary>
        ''' Overloads the parameterless count; request defaults to Nothing when omitted.
        ''' </summary>
        Public Overrides Function RetrievePendingPackageCount(userID As Integer, Optional request As IRequestPackage = Nothing) As Integer

        End Function

        Public Overrides Function GetStartingWorkflowId(package As IRequestPackage) As Integer

        End Function

        Public Overrides Function ResetPackage(package As IRequestPackage, packageConverter As IConversionController) As Integer
        End Function

        Public Overrides Sub VoidedReceiptPackageProcess(receiptId As Integer)

        End Sub
    End Class
End Namespace
