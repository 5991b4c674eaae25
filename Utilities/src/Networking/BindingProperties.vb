Namespace Networking

''' <summary>
''' The values that ServiceBindings puts on a binding: one size cap for messages and reader quotas,
''' and the four timeouts. BindingValueType picks the set.
''' </summary>
Public Class BindingProperties

    Public Sub New(ByVal bindingType As BindingValueType)
        Select Case bindingType
            Case BindingValueType.MaxValues
                MaxDataSize = Integer.MaxValue
                OpenTimeout = TimeSpan.FromMinutes(10)
                CloseTimeout = TimeSpan.FromMinutes(10)
                SendTimeout = TimeSpan.FromMinutes(10)
                ReceiveTimeout = TimeSpan.FromMinutes(10)
            Case Else
                ' Large enough for a package with its embedded page images.
                MaxDataSize = 10485760
                OpenTimeout = TimeSpan.FromMinutes(1)
                CloseTimeout = TimeSpan.FromMinutes(1)
                SendTimeout = TimeSpan.FromMinutes(1)
                ReceiveTimeout = TimeSpan.FromMinutes(10)
        End Select
    End Sub

    Public Property MaxDataSize As Integer
    Public Property OpenTimeout As TimeSpan
    Public Property CloseTimeout As TimeSpan
    Public Property SendTimeout As TimeSpan
    Public Property ReceiveTimeout As TimeSpan

End Class
End Namespace
