Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Communication

Namespace Communication.SMS
''' <summary>
''' Adds no members; exposes the ElvaLia SMS response under the ERP namespace.
''' </summary>
Public Class Response
    Inherits ElvaLia.Communication.SMS.Response

End Class
End Namespace
