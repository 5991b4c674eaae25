' Pairs a fee description with its expected amount.
Namespace Domain
Public Class ExpectedFee
    Public Property Description As String
    Public Property Amount As Decimal
End Class
End Namespace
