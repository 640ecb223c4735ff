' Authentication result carrying the issued token and the time it expires.
Namespace Common.Authentication

Public NotInheritable Class Response

    Inherits Ixleza.Core.API.Response

    Public Property Token As String = ""

    Public Property TokenValidTo As DateTime

End Class

End Namespace
