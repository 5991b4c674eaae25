Imports System.Linq.Expressions
Imports ERecordingModule.DataAccess.DynamicQuery
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity


    ''' <summary>
    ''' Row shape that flows through the whole query chain. Xml and Vendor come from left joins and
    ''' can be Nothing, while Status comes from an inner join and is always set.
    ''' </summary>
    Class PackageQueryRepository
        Property Package As ePackage
        Property Xml As ePackageXML
        Property Status As ePackageStatus
        Property Rejections As IEnumerable(Of ePackageRejections)
        Property Vendor As eVendors
        Property QueueDateTime As Date?
    End Class

    ''' <summary>
    ''' Every package with its XML, status, rejections, vendor and the time of its last history
    ''' entry.
    ''' </summary>
    Class PackageQuery
        Inherits QueryComponent(Of PackageQueryRepository)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds a deferred query; nothing runs until the caller enumerates it.
        ''' </summary>
        Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            ' The inner join on status drops packages whose StatusID has no status row. The left
            ' join keeps packages with no XML, setting Xml to Nothing, but a package with several
            ' XML rows appears once per row. Rejections and QueueDateTime are correlated
            ' subqueries on the package id, so they are translated into the same database query.
            Return From p In dbContext.ePackage
                   Join s In dbContext.ePackageStatus On p.StatusID Equals s.StatusID
                   Group Join x In dbContext.ePackageXML On p.ePackageID Equals x.ePackageID Into xmls = Group
                   From x In xmls.DefaultIfEmpty()
                   Group Join v In dbContext.eVendors On p.eVendorID Equals v.eVendorID Into vendors = Group
                   From v In vendors.DefaultIfEmpty()
                   Select New PackageQueryRepository With {.Package = p, .Xml = x, .Status = s, .Vendor = v,
                                                           .Rejections = dbContext.ePackageRejections.Where(Function(r) r.ePackageID = p.ePackageID),
                                                           .QueueDateTime = dbContext.ePackageHistory.Where(Function(h) h.ePackageID = p.ePackageID).Max(Function(h) h.DateTime)}
        End Function
    End Class

    ''' <summary>
    ''' The same as PackageQuery, but the XML is left out.
    ''' </summary>
    Class PackageQueryWithoutXml
        Inherits QueryComponent(Of PackageQueryRepository)


        Public Sub New()

        End Sub

        Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            ' Builds the same joins as PackageQuery minus the XML join, so Xml stays Nothing and
            ' XML rows cannot multiply a package.
            Return From p In dbContext.ePackage
                   Join s In dbContext.ePackageStatus On p.StatusID Equals s.StatusID
                   Group Join v In dbContext.eVendors On p.eVendorID Equals v.eVendorID Into vendors = Group
                   From v In vendors.DefaultIfEmpty()
                   Select New PackageQueryRepository With {.Package = p, .Status = s, .Vendor = v,
                                                           .Rejections = dbContext.ePackageRejections.Where(Function(r) r.ePackageID = p.ePackageID),
                                                           .QueueDateTime = dbContext.ePackageHistory.Where(Function(h) h.ePackageID = p.ePackageID).Max(Function(h) h.DateTime)}
        End Function
    End Class

    ''' <summary>
    ''' Decorator: keeps the packages that a PackageFilter asks for, by status, received date range
    ''' and queue as its FilterType says.
    ''' </summary>
    Class PackageQueryFiltered
        Inherits QueryWrapper(Of PackageQueryRepository)
        ''' <summary>
        ''' Read each time Query runs, not when the wrapper is built.
        ''' </summary>
        Private _filter As Domain.PackageFilter

        Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal filter As Domain.PackageFilter)
            MyBase.New(queryComponent)
            _filter = filter
        End Sub

        Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            ' Filters are appended to the wrapped component's query, so the result stays one
            ' database query.
            Dim baseQuery = MyBase.Query(dbContext)
            Dim type = _filter.FilterType

            ' Any FilterType not listed below leaves the status unfiltered.
            Select Case type
                Case PackageFilterType.AcceptedOnly, PackageFilterType.AcceptedWithinRange
                    baseQuery = baseQuery.Where(Function(data) data.Package.StatusID = StatusType.Accepted)
                Case PackageFilterType.RejectedOnly, PackageFilterType.RejectedWithinRange
                    baseQuery = baseQuery.Where(Function(data) data.Package.StatusID = StatusType.Rejected)
                ' Pending means any status other than Accepted or Rejected, so any additional
                ' status values also count as pending.
                Case PackageFilterType.PendingOnly, PackageFilterType.PendingWithinRange, PackageFilterType.PendingInQueue, PackageFilterType.PendingWithinRangeInQueue
                    baseQuery = baseQuery.Where(Function(data) data.Package.StatusID <> StatusType.Accepted AndAlso data.Package.StatusID <> StatusType.Rejected)
            End Select

            ' The date range depends only on BeginRange being set, not on the FilterType. For
            ' example, AcceptedOnly with a BeginRange is still range-limited, while an EndRange
            ' without a BeginRange is ignored.
            If _filter.BeginRange.HasValue Then
                Dim beginRange = _filter.BeginRange.Value
                ' With no EndRange, Date.MaxValue makes the range open-ended. Both bounds are
                ' inclusive.
                Dim endRange = If(_filter.EndRange, Date.MaxValue)
                baseQuery = baseQuery.Where(Function(data) data.Package.DateTimeReceived >= beginRange AndAlso data.Package.DateTimeReceived <= endRange)
            End If

            ' Only the two InQueue types filter by queue, and for them QueueId must have a value,
            ' or .Value throws InvalidOperationException.
            If type = PackageFilterType.PendingInQueue OrElse type = PackageFilterType.PendingWithinRangeInQueue Then
                Dim queueId = _filter.QueueId.Value
                baseQuery = baseQuery.Where(Function(data) data.Package.WorkflowTaskID = queueId)
            End If

            Return baseQuery
        End Function
    End Class


    ''' <summary>
    ''' Decorator: narrows whatever rows the wrapped component yields to one vendor, so several
    ''' wrappers can be stacked on one base query.
    ''' </summary>
    Class PackageVendorQuery
        Inherits QueryWrapper(Of PackageQueryRepository)
        ''' <summary>
        ''' The empty default is replaced by whatever the constructor receives.
        ''' </summary>
        Private _vendorCode As String = String.Empty
        Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal vendorCode As String)
            MyBase.New(queryComponent)
            _vendorCode = vendorCode
        End Sub
        ''' <summary>
        ''' The base query runs first and this filter is added to it. Nothing is materialised here,
        ''' so the whole chain still runs as one database query.
        ''' </summary>
        Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            Dim baseQuery = MyBase.Query(dbContext)
            ' The comparison is translated to SQL, so rows whose left-joined vendor is missing
            ' have a NULL code, never match, and are dropped.
            Return baseQuery.Where(Function(data) data.Vendor.VendorCode = _vendorCode)
        End Function
    End Class
End Namespace
