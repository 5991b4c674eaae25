' Holds the single key string for the clerk name setting.
Namespace OptionKeys
Public Class GlobalKeys
    Inherits AKeys(Of GlobalKeys)

    Public ReadOnly Property ClerkName As String
        Get
            Return "clerk_name"
        End Get
    End Property
End Class
End Namespace
