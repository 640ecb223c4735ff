Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Security
Imports Ixleza.ERP

Public Class SessionTests

    <Fact>
    Public Sub NameAndPasswordCredentialsTakeTheStandardLoginPath()
        Assert.Equal(AuthenticationMethod.Standard, New Users.Credentials("admin", "x").Type)
        Assert.Equal(AuthenticationStatus.UserNameNotProvided, Users.Authentication.Authenticate(New Users.Credentials("", "x")).Status)
        Assert.Equal(AuthenticationStatus.PasswordNotProvided, Users.Authentication.Authenticate(New Users.Credentials("admin", "")).Status)
    End Sub

    <Fact>
    Public Sub LanguageFlagsComeFromTheResources()
        Using flag = Culture.Language.LanguageFlag(Languages.cs)
            Assert.NotNull(flag)
            Assert.Equal(16, flag.Width)
        End Using
        Assert.Null(Culture.Language.LanguageFlag(Languages.fi))
    End Sub

End Class
