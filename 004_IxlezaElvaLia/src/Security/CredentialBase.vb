Namespace Security
    Public MustInherit Class AuthenticationBase
        Public ReadOnly Property Status As AuthenticationStatus

        Public Sub New(Status As AuthenticationStatus)
            Me.Status = Status
        End Sub

        ''' <summary>
        ''' Derived classes must override this, because the base only throws.
        ''' </summary>
        Public Overridable Function Authenticate(Credentials As CredentialBase) As AuthenticationBase
            Throw New Exception("Class must be inherited")
        End Function

        ''' <summary>
        ''' Because the method is Async, the base throws inside the returned Task, so the exception
        ''' appears when the Task is awaited rather than at the call.
        ''' </summary>
        Public Overridable Async Function AuthenticateAsync(Credentials As CredentialBase) As Task(Of AuthenticationBase)
            Throw New Exception("Class must be inherited")
        End Function
    End Class

    Public MustInherit Class CredentialBase

        Public ReadOnly Property Type As AuthenticationMethod = AuthenticationMethod.UserPassword
        Public ReadOnly Property Login As String = ""
        Public ReadOnly Property Password As String = ""
        Public ReadOnly Property CredentialsHash As String = ""

        Public Sub New(Login As String, Password As String)
            Me.Type = AuthenticationMethod.UserPassword
            Me.Login = Login
            Me.Password = Password

            ' Joins the numeric method value, login and password with underscores into one plain
            ' string, so equal credentials give equal strings.
            Me.CredentialsHash = CInt(Type) & "_" & Me.Login & "_" & Me.Password
        End Sub


        Public ReadOnly Property Card As KeyCard = Nothing
        Public Sub New(Card As KeyCard)
            Me.Type = AuthenticationMethod.KeyCard
            Me.Card = Card
            ' Card must not be Nothing, because reading Token from it throws; in this form Login
            ' and Password keep their empty defaults.
            Me.CredentialsHash = CInt(Type) & "_" & Me.Card.Token
        End Sub

    End Class


End Namespace
