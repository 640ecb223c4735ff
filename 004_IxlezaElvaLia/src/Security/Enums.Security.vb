Namespace Security
    ''' <summary>
    ''' How a user signs in. Standard and UsernamePassword are names of UserPassword.
    ''' </summary>
    Public Enum AuthenticationMethod
        UserPassword = 0
        Standard = UserPassword
        UsernamePassword = UserPassword
        KeyCard = 1
        SQLServerAccount = 2
    End Enum

    ''' <summary>
    ''' Result of a sign-in. Where two names mean one result they share the value.
    ''' </summary>
    Public Enum AuthenticationStatus
        Success = 0
        Succes = Success
        UserNameNotProvided = 1
        MissingLogin = UserNameNotProvided
        PasswordNotProvided = 2
        MissingPassword = PasswordNotProvided
        UserNotFound = 3
        AccountDoesNotExists = UserNotFound
        IncorrectPassword = 4
        InvalidPassword = IncorrectPassword
        AccountIsPassive = 5
        UserSessionExpired = 6
        CredentialsNotSupported = 7
        InternalError = 8
        UnknownError = 9
        UnexpectedError = UnknownError
    End Enum

    ''' <summary>
    ''' An access card; its token identifies the holder.
    ''' </summary>
    Public Class KeyCard
        Public Property Token As String = ""
    End Class
End Namespace
