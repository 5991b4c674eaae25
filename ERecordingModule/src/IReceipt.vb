''' <summary>
''' Receipt id tied to its package through ePackageId.
''' </summary>
Public Interface IReceipt
    Property ePackageId As Integer
    Property Id As Integer
End Interface
