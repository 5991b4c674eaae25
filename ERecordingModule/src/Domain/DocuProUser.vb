' Holds the signed-in user's identity, current department and cash drawer as read-only values that
' only the constructor sets.
Namespace Domain
Public Class DocuProUser
    Implements IUser
    Private _userName As String
    Private _userID As Long
    Private _fullName As String
    Private _currentDept As String
    Private _currentDeptID As Long
    Private _cashDrawerID As Integer
    Private _trackPrinting As Boolean

    Public ReadOnly Property CashDrawerID As Integer Implements IUser.CashDrawerID
        Get
            Return _cashDrawerID
        End Get
    End Property

    Public ReadOnly Property CurrentDept As String Implements IUser.CurrentDept
        Get
            Return _currentDept
        End Get
    End Property

    Public ReadOnly Property CurrentDeptID As Long Implements IUser.CurrentDeptID
        Get
            Return _currentDeptID
        End Get
    End Property

    Public ReadOnly Property FullName As String Implements IUser.FullName
        Get
            Return _fullName
        End Get
    End Property

    Public ReadOnly Property UserID As Long Implements IUser.UserID
        Get
            Return _userID
        End Get
    End Property

    Public ReadOnly Property UserName As String Implements IUser.UserName
        Get
            Return _userName
        End Get
    End Property

    ''' <summary>
    ''' The user and department ids arrive as Integer and are widened into Long fields; the
    ''' parameterless constructor leaves every field at its default, Nothing for strings and 0 for
    ''' numbers.
    ''' </summary>
    Public Sub New(userName As String, userId As Integer, fullName As String, currentDept As String, currentDeptId As Integer, cashDrawerId As Integer)
        _userName = userName
        _userID = userId
        _fullName = fullName
        _currentDept = currentDept
        _currentDeptID = currentDeptId
        _cashDrawerID = cashDrawerId
    End Sub
    Public Sub New()

    End Sub
End Class
End Namespace
