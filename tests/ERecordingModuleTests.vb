Imports ERecordingModule
Imports Xunit

''' <summary>
''' 005's data layer through its Repository, on the SQL Server stand-in.
''' </summary>
Public Class ERecordingModuleTests

    Public Sub New()
        Database.Connect()
    End Sub

    <Fact>
    Public Sub StatusesComeFromTheDatabase()
        Dim status = Repository.Status
        Assert.NotNull(status)
        Using context = New brateno_eRecordingEntities(GetContextString())
            Assert.Equal(5, context.ePackageStatus.Count())
        End Using
    End Sub

    Private Function GetContextString() As String
        Dim builder As New System.Data.Entity.Core.EntityClient.EntityConnectionStringBuilder()
        builder.Provider = "System.Data.SqlClient"
        builder.ProviderConnectionString = Repository.ConnectionInfo
        Dim name = GetType(Repository).Assembly.FullName
        builder.Metadata = String.Format("res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.csdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.ssdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.msl", name)
        Return builder.ToString()
    End Function

End Class
