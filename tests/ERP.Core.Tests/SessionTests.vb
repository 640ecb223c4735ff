Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Security
Imports Ixleza.ERP

Public Class SessionTests

    <Fact>
    Public Sub NameAndPasswordCredentialsTakeTheStandardLoginPath()
        ' Credentials built from a name and a password are typed Standard.
        Assert.Equal(AuthenticationMethod.Standard, New Users.Credentials("admin", "x").Type)
        ' Authenticate gives a separate status for an empty user name and for an empty password.
        Assert.Equal(AuthenticationStatus.UserNameNotProvided, Users.Authentication.Authenticate(New Users.Credentials("", "x")).Status)
        Assert.Equal(AuthenticationStatus.PasswordNotProvided, Users.Authentication.Authenticate(New Users.Credentials("admin", "")).Status)
    End Sub

    <Fact>
    Public Sub LanguageFlagsComeFromTheResources()
        ' LanguageFlag returns a disposable object, so Using frees it. The cs flag is expected to
        ' be 16 wide, and fi gives Nothing.
        Using flag = Culture.Language.LanguageFlag(Languages.cs)
            Assert.NotNull(flag)
            Assert.Equal(16, flag.Width)
        End Using
        Assert.Null(Culture.Language.LanguageFlag(Languages.fi))
    End Sub

    <Fact>
    Public Sub ABranchChangeMovesThisSessionsOwnWarehouse()
        ' Without a database no branch/warehouse pairing has access, so the warehouse moves to the
        ' branch's main warehouse, read as -1.
        Dim saved As Integer = Session.Info.IDSklad
        Try
            Session.Info.IDSklad(False) = 7
            Dim s As New Session(1, 5)
            s.IDStredisko = 2
            ' Only the new session's warehouse moves; the shared Session.Info keeps 7.
            Assert.Equal(-1, s.IDSklad)
            Assert.Equal(7, Session.Info.IDSklad)
        Finally
            Session.Info.IDSklad(False) = saved
        End Try
    End Sub

End Class
