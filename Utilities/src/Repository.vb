' Holds process-wide connection and application settings, and lazily creates the options and path
' providers from type names kept in application settings. Each provider is built on first access
' and then reused. A type name that Type.GetType cannot resolve makes creation fail when the
' property is first read.
Imports Utilities.Data

''' <summary>
''' Provides a means of accessing manual data objects.
''' </summary>
Public Class Repository
    Public Shared ConnectionInfo As String = String.Empty
    Public Shared ApplicationId As String = String.Empty

#Region " Repository Classes "
    Private Shared _optionsProvider As AOptionsProvider = Nothing
    Private Shared _pathProvider As APathProvider = Nothing
#End Region

    Public Shared Sub CreateConnectionString(ByVal serverName As String, ByVal databaseName As String, ByVal userName As String, ByVal password As String)
        ' Fills placeholders {0} to {3}; the stored template is kept for a later call.
        ConnectionInfo = String.Format(My.Settings.DefaultConnectionString, serverName, databaseName, userName, password)
    End Sub

    Public Shared Sub SetApplicationId(ByVal parentId As String)
        ApplicationId = parentId
    End Sub

    ''' <summary>
    ''' Overwrites the stored template with a finished string, so a later four-argument call uses
    ''' this string as its format template.
    ''' </summary>
    Public Shared Sub CreateConnectionString(ByVal connectionString As String)
        My.Settings.DefaultConnectionString = connectionString
        ConnectionInfo = My.Settings.DefaultConnectionString
    End Sub

#Region " Properties "
    Public Shared ReadOnly Property Options() As AOptionsProvider
        Get
            ' Built once from the OptionsProvider setting, and later reads return the same
            ' instance.
            If _optionsProvider Is Nothing Then
                _optionsProvider = CType(Activator.CreateInstance(Type.GetType(My.Settings.OptionsProvider)), AOptionsProvider)
            End If

            Return _optionsProvider
        End Get
    End Property

    Public Shared ReadOnly Property Paths() As APathProvider
        Get
            ' Built once from the PathProvider setting. Its indexer reads the root through
            ' Options, so both settings must resolve.
            If _pathProvider Is Nothing Then
                _pathProvider = CType(Activator.CreateInstance(Type.GetType(My.Settings.PathProvider)), APathProvider)
            End If

            Return _pathProvider
        End Get
    End Property

#End Region
End Class
