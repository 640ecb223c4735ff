' Request and response shapes for logging in: credentials go in, and a token with its expiry comes
' back.
Imports System.ComponentModel.DataAnnotations

Public Class AuthorizeResponse : Inherits Response

    Property Token As String = ""

    Property TokenValidTo As DateTime

End Class


Public Class AuthorizeRequest

    <Required>
    <MinLength(1)>
    Property Login As String


    <Required>
    <MinLength(1)>
    Property Password As String

End Class
