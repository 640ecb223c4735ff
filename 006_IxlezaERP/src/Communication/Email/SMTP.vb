Imports Ixleza.ElvaLia.Communication

Namespace Communication.Email
''' <summary>
''' Adds no members; exposes the ElvaLia SMTP class under the ERP namespace.
''' </summary>
Public Class SMTP
    Inherits ElvaLia.Communication.Email.SMTP

End Class
End Namespace
