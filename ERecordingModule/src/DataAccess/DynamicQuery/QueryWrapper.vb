' QueryWrapper forwards Query to the component passed to its protected constructor, so only
' derived classes create it; the wrapped component is fixed once built, and without one Query
' returns Nothing.
Namespace DataAccess.DynamicQuery
    Public Class QueryWrapper(Of T)
        Inherits QueryComponent(Of T)
        Protected ReadOnly QueryComponent As QueryComponent(Of T)

        Protected Sub New(queryComponent As QueryComponent(Of T))
            Me.QueryComponent = queryComponent
        End Sub

        Public Overrides Function Query(dbContext As brateno_eRecordingEntities) As IQueryable(Of T)
            If QueryComponent IsNot Nothing Then
                Return QueryComponent.Query(dbContext)
            End If
            Return Nothing
        End Function
    End Class

End Namespace
