' Bracketed grantor and grantee tokens; each property returns the same constant, such as
' "[grantor]", on every call.
Namespace OptionKeys
Public Class FeeInputCodeKeys
    Inherits AKeys(Of FeeInputCodeKeys)

#Region "Properties"
    Public ReadOnly Property Grantor As String
        Get
            Return "[grantor]"
        End Get
    End Property

    Public ReadOnly Property Grantee As String
        Get
            Return "[grantee]"
        End Get
    End Property
#End Region
End Class
End Namespace
