''' <summary>
''' A named fee and its decimal amount.
''' </summary>
Public Interface IFee
    Property Amount As Decimal
    Property Name As String
End Interface
