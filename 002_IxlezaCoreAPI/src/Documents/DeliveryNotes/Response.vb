' Response listing the delivery notes found for a request.
Namespace Documents.DeliveryNotes

Public Class Response

    Inherits Ixleza.Core.API.Response

    Public Property Items As New List(Of DeliveryNote)

End Class

End Namespace
