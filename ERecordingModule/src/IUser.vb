''' <summary>
''' Read-only view of a user's names, numeric id, current department and cash drawer id.
''' </summary>
Public Interface IUser
    ReadOnly Property UserName As String
    ReadOnly Property FullName As String
    ReadOnly Property UserID As Long
    ReadOnly Property CurrentDept As String
    ReadOnly Property CurrentDeptID As Long
    ReadOnly Property CashDrawerID As Integer
End Interface
