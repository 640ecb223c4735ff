Imports Ixleza.ERP

Public Class UserTests

    <Fact>
    Public Sub TheApiPartnerIsASystemUserNamedWithoutTheDatabase()
        Assert.True(Users.User.IsSystem(Users.SystemUserList.API))
        ' The name for -200 is expected to equal SystemUserName, with no database read needed.
        Assert.Equal(Users.User.SystemUserName(-200), Users.User.Name(-200))
    End Sub

End Class
