Imports Utilities.OptionKeys 

Namespace Data
'We call it path provider here so it makes sense with external code.
''' <summary>
''' Helper class for retrieving various system and sub-folders 
''' so we don't hard code.
''' </summary>
''' <remarks>This class derives a sub-path by using the resource path option as a root</remarks>
Public MustInherit Class APathProvider
    ''' <summary>
    ''' Retrieve a sub-path folder 
    ''' </summary>
    Default Public ReadOnly Property SubPath(ByVal subPathFolder As String) As String
        Get
            ' The root is read from the options table on every access, so a changed resource path
            ' takes effect without recreating the provider.
            Dim homeFolder = Utilities.Repository.Options.GetValueFromOptions(AKeys(Of ResourceKeys).Instance.BrateNoResourcePath)

            ' Always joined with "/" and never trimmed: root "docs" and folder "img/" give
            ' "docs/img/", and a missing root gives "/img".
            Return String.Format("{0}/{1}", homeFolder, subPathFolder)
        End Get
    End Property
    Public MustOverride Property DocuProResourcePath As String

End Class
End Namespace
