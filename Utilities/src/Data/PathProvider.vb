' Exposes the resource root path stored under the BrateNoResourcePath option key, reading and
' writing it through the shared Repository.Options provider.
Imports Utilities.OptionKeys

Namespace Data
Public Class PathProvider
    Inherits APathProvider

    Public Overrides Property DocuProResourcePath() As String
        Get
            Return Utilities.Repository.Options.GetValueFromOptions(AKeys(Of ResourceKeys).Instance.BrateNoResourcePath)
        End Get
        Set(ByVal value As String)
            Utilities.Repository.Options.ChangeOptionsValue(value, AKeys(Of ResourceKeys).Instance.BrateNoResourcePath)
        End Set
    End Property
End Class
End Namespace
