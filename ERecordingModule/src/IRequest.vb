''' <summary>
''' Request holding an account id, optional timestamp and its package list.
''' </summary>
Public Interface IRequest
    Property InternalAcctId() As Integer
    Property DateTimeOf() As Nullable(Of DateTime)
    Property Packages() As List(Of IPackage)
End Interface
