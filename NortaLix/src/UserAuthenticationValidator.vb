Imports System.IdentityModel.Selectors
Imports System.Security
Public Class UserAuthenticationValidator
    Inherits UserNamePasswordValidator

    'Implement a static field for holding the property value, one per thread so that concurrent clients keep their own
    <ThreadStatic> Private Shared _userName As String = String.Empty
    <ThreadStatic> Private Shared _password As String = String.Empty

    'Expose the property value through a read-only static property
    Public Shared ReadOnly Property UserName() As String
        Get
            Return _userName
        End Get
    End Property
    Public Shared ReadOnly Property Password() As String
        Get
            Return _password
        End Get
    End Property

    Public Overrides Sub Validate(ByVal userName As String, ByVal password As String)
        If Not String.IsNullOrEmpty(userName) AndAlso Not String.IsNullOrEmpty(password) Then
            _userName = userName
            _password = password

        Else
            'throw a security exception here to inform the user
            Throw New SecurityException("Access Denied. Username and Password must have values.")
        End If
    End Sub


    Public Shared Function UserAuthenticated(ByVal username As String, ByVal password As String) As Boolean
        'The account comes from the AuthenticationUserName and AuthenticationPassword app settings; none is built in
        Dim settings = System.Configuration.ConfigurationManager.AppSettings
        Dim accountName As String = settings("AuthenticationUserName")
        If Not String.IsNullOrEmpty(accountName) AndAlso ((username = accountName) AndAlso (password = settings("AuthenticationPassword"))) Then
            Return True
        Else
            Throw New SecurityException("Access denied.")
        End If
    End Function
End Class
