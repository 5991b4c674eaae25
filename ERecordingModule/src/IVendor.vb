''' <summary>
''' Vendor account with customer, payment and login fields; IsAuthenticated judges a supplied
''' clear-text password.
''' </summary>
Public Interface IVendor
    Property Id As Integer
    Property Name As String
    Property Code As String
    Property CustomerId As Integer
    Property PaymentType As String
    Property Username As String
    Property Password As String
    Function IsAuthenticated(ByVal clearTextPassword As String) As Boolean
End Interface
