' Decorates another package query component by keeping only packages whose PackageNumber equals
' the string given at construction. The wrapped component builds its query first, and this
' exact-match filter is appended to it.
Option Strict Off

Imports ERecordingModule.DataAccess.Entity
Imports ERecordingModule.DataAccess.DynamicQuery

Namespace DataAccess.Entity
Friend Class PackageNumberQuery
    Inherits QueryWrapper(Of PackageQueryRepository)

    Dim _packageNumber As String = String.Empty

    Public Sub New(queryComponent As QueryComponent(Of PackageQueryRepository), packageNumber As String)
        MyBase.New(queryComponent)

        _packageNumber = packageNumber
    End Sub

    Public Overrides Function Query(dbContext As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
        Dim baseQuery As IQueryable(Of PackageQueryRepository) = MyBase.Query(dbContext)

        Return baseQuery.Where(Function(data) data.Package.PackageNumber = _packageNumber)
    End Function
End Class
End Namespace
