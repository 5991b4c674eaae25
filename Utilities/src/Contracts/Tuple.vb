' Immutable serializable pair whose two values are fixed by the constructor.
Namespace Contracts
<Serializable()>
Friend Class Tuple(Of T1, T2)

    Public ReadOnly Item1 As T1

    Public ReadOnly Item2 As T2

    Public Sub New(ByVal item1 As T1, ByVal item2 As T2)
        Me.Item1 = item1
        Me.Item2 = item2
    End Sub

End Class
End Namespace
