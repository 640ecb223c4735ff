' Login credentials for authentication. Validation requires both the login and the password to be
' present and at least one character long.
Namespace Common.Authentication

Public NotInheritable Class Request

    Inherits Ixleza.Core.API.APIObject


    <ComponentModel.DataAnnotations.Required, ComponentModel.DataAnnotations.MinLength(1)>
    Public Property Login As String

    <ComponentModel.DataAnnotations.Required, ComponentModel.DataAnnotations.MinLength(1)>
    Public Property Password As String

End Class

End Namespace
