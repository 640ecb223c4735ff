' Partner credentials: a login and password handed unchanged to CredentialBase.
Namespace Partners
    Public Class Credentials
    Inherits ElvaLia.Security.CredentialBase

    Public Sub New(ByVal Login As String, ByVal Password As String)
        MyBase.New(Login, Password)
    End Sub

End Class
End Namespace
