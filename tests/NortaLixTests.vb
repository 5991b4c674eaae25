Imports System.Security
Imports NortaLix
Imports Xunit

Public Class NortaLixTests

    <Fact>
    Public Sub ValidatorKeepsGivenCredentialsAndRefusesEmptyOnes()
        Dim validator As New UserAuthenticationValidator()

        validator.Validate("vendor", "secret")
        Assert.Equal("vendor", UserAuthenticationValidator.UserName)
        Assert.Equal("secret", UserAuthenticationValidator.Password)

        Assert.Throws(Of SecurityException)(Sub() validator.Validate("", "secret"))
        Assert.Throws(Of SecurityException)(Sub() validator.Validate("vendor", Nothing))
        Assert.Equal("vendor", UserAuthenticationValidator.UserName)
    End Sub

End Class
