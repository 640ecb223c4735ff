Imports Ixleza.ElvaLia.Communication

Namespace Communication.Email
''' <summary>
''' Represent message to be sent via e-mail.
''' </summary>
Public Class Message
    Inherits ElvaLia.Communication.Email.Message

End Class
End Namespace
