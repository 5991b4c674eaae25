Namespace DataAccess.DynamicQuery
    ''' <summary>
    ''' A query over the context; wrappers narrow what the component they wrap yields.
    ''' </summary>
    Public MustInherit Class QueryComponent(Of T)
        Public MustOverride Function Query(dbContext As brateno_eRecordingEntities) As IQueryable(Of T)
    End Class

End Namespace
