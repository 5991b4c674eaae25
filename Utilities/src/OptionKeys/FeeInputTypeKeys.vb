' Holds one constant, the unbracketed "grantor" type name.
Namespace OptionKeys
Public Class FeeInputTypeKeys
    Inherits AKeys(Of FeeInputTypeKeys)

#Region "Properties"
    Public ReadOnly Property Grantor As String
        Get
            Return "grantor"
        End Get
    End Property
#End Region

End Class
End Namespace
