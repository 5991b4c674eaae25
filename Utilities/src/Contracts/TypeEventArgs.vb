Namespace Contracts

    ''' <summary>
    ''' Event data that carries one item of the given type.
    ''' </summary>
    Public Class TypeEventArgs(Of T)
        Inherits EventArgs

        Public Sub New(ByVal item As T)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As T

    End Class

End Namespace
