''' <summary>
''' Payment method, amount and reference id for a package.
''' </summary>
Public Interface IPayment
    Property MethodType As String
    Property Amount As Decimal
    Property ReferenceId As Integer
End Interface
