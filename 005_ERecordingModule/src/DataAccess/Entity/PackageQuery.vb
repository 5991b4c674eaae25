Imports System.Linq.Expressions
Imports ERecordingModule.DataAccess.DynamicQuery

Namespace DataAccess.Entity


    Class PackageQueryRepository
        Property Package As ePackage
        Property Xml As ePackageXML
        Property Status As ePackageStatus
        Property Rejections As IEnumerable(Of ePackageRejections)
        Property Vendor As eVendors
        Property QueueDateTime As Date?
    End Class

    Class PackageQuery
        Inherits QueryComponent(Of PackageQueryRepository)

        Public Sub New()

        End Sub
    End Class

    Class PackageQueryWithoutXml
        Inherits QueryComponent(Of PackageQueryRepository)


        Public Sub New()

        End Sub
    End Class


    ''' <summary>
    ''' Decorator: narrows whatever rows the wrapped component yields to one vendor, so several
    ''' wrappers can be stacked on one base query.
    ''' </summary>
    Class PackageVendorQuery
        Inherits QueryWrapper(Of PackageQueryRepository)
        Private _vendorCode As String = String.Empty
        Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal vendorCode As String)
            MyBase.New(queryComponent)
            _vendorCode = vendorCode
        End Sub
        ''' <summary>
        ''' The base query runs first and this filter is added to it. Nothing is materialised here,
        ''' so the whole chain still runs as one database query.
        ''' </summary>
        Public Overrides Function Query(ByVal dbContext As docupro_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            Dim baseQuery = MyBase.Query(dbContext)
            Return baseQuery.Where(Function(data) data.Vendor.VendorCode = _vendorCode)
        End Function
    End Class
End Namespace
