Namespace Partners.Credit

    ''' <summary>
    ''' Adds no fields, so only what API.Request carries is sent.
    ''' </summary>
    Public Class Request
        Inherits API.Request

    End Class

End Namespace
