Imports System.Security
Imports NortaLix
Imports Xunit

Public Class NortaLixTests

    <Fact>
    Public Sub ValidatorKeepsGivenCredentialsAndRefusesEmptyOnes()
        Dim validator As New UserAuthenticationValidator()

        ' Valid credentials are kept in the shared UserName and Password properties.
        validator.Validate("vendor", "secret")
        Assert.Equal("vendor", UserAuthenticationValidator.UserName)
        Assert.Equal("secret", UserAuthenticationValidator.Password)

        ' An empty user name or a Nothing password throws SecurityException and leaves the kept
        ' values unchanged.
        Assert.Throws(Of SecurityException)(Sub() validator.Validate("", "secret"))
        Assert.Throws(Of SecurityException)(Sub() validator.Validate("vendor", Nothing))
        Assert.Equal("vendor", UserAuthenticationValidator.UserName)

        ' Another client's credentials, validated on another thread, are not read here.
        Dim other As New Threading.Thread(Sub() validator.Validate("other", "key"))
        other.Start()
        other.Join()
        ' The values are kept per thread, so validating on another thread does not replace the
        ' values this thread reads.
        Assert.Equal("vendor", UserAuthenticationValidator.UserName)
        Assert.Equal("secret", UserAuthenticationValidator.Password)
    End Sub

    <Fact>
    Public Sub NoAccountIsBuiltIn()
        ' The pair given here is not accepted: the call throws rather than returning a result.
        Assert.Throws(Of SecurityException)(Function() UserAuthenticationValidator.UserAuthenticated("J", "M"))
    End Sub

End Class
