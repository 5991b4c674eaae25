' Decorates another package query component by narrowing its results to the package whose
' ePackageID equals the id given at construction. The wrapped component's query is built first and
' this filter is appended, so several such wrappers can be chained.
Option Strict Off
Imports ERecordingModule.DataAccess.Entity
Imports ERecordingModule.DataAccess.DynamicQuery
Imports System.Linq

Namespace DataAccess.Entity
Friend Class PackageIdQuery
    Inherits QueryWrapper(Of PackageQueryRepository)

    Dim _packageId As Integer = 0

    Public Sub New(queryComponent As QueryComponent(Of PackageQueryRepository), packageId As Integer)
        MyBase.New(queryComponent)

        _packageId = packageId
    End Sub

    Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
        Dim baseQuery As IQueryable(Of PackageQueryRepository) = MyBase.Query(dbContext)

        Return baseQuery.Where(Function(data) data.Package.ePackageID = _packageId)
    End Function
End Class
End Namespace
