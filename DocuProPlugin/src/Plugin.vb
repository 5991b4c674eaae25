''' <summary>
''' Models a plugin by key, name, numeric version, update path and status text, with lists of its
''' actions and properties, each keyed and named.
''' </summary>
Public Class Plugin
    Public Property Name As String
    Public Property Key As String
    Public Property Version As Decimal
    Public Property UpdatePath As String

    ''' <summary>
    ''' Sets every scalar field in one call; Properties and Actions start as empty lists.
    ''' </summary>
    Public Shared Function Create(ByVal key As String, ByVal name As String, ByVal version As Decimal, updatePath As String, status As String) As Plugin
        Dim plugin As New Plugin
        plugin.Key = key
        plugin.Name = name
        plugin.Version = version
        plugin.UpdatePath = updatePath
        plugin.Status = status
        Return plugin

    End Function

    ''' <summary>
    ''' Formats the version to one decimal place, so 2 gives "Version: 2.0" and 1.24 gives "Version:
    ''' 1.2".
    ''' </summary>
    Public ReadOnly Property VersionString As String
        Get
            Return "Version: " + Version.ToString("0.0")
        End Get
    End Property

    Public Property Properties As New List(Of PluginProperty)

    Public Property Actions As New List(Of PluginAction)
    Public Property Status As String
End Class

Public Class PluginAction
    Public Property Key As String
    Public Property Name As String
End Class

Public Class PluginProperty
    Public Property Key As String
    Public Property Name As String
    Public Property Value As Object
End Class
