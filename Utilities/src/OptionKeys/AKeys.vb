' Keeps one shared instance of T per type argument: the getter creates it on first read through
' T's parameterless constructor, and the setter can replace it.
Namespace OptionKeys

Public MustInherit Class AKeys(Of T)
    Protected Shared _instance As T = Nothing
       
    Public Shared Property Instance As T
        Get
            If AKeys(Of T)._instance Is Nothing Then
                AKeys(Of T)._instance = Activator.CreateInstance(Of T)()
            End If

            Return AKeys(Of T)._instance
        End Get
        Set(value As T)
            AKeys(Of T)._instance = value
        End Set
    End Property

End Class
End Namespace
