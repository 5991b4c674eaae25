''' <summary>
''' Who holds an item checked out, from which workstation and application, and until when.
''' </summary>
Public Interface ICheckoutState(Of T)
    Property Id As Integer
    Property Item As T
    Property User As IUser
    Property Workstation As String
    Property ApplicationId As String
    Property Expiration As Date
    Property IsCheckedOut As Boolean
End Interface
