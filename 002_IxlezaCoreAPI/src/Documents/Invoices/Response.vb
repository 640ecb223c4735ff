' Response listing the invoices found for an invoice request.
Namespace Documents.Invoices

Public NotInheritable Class Response : Inherits Ixleza.Core.API.Response

    Public Property Items As New List(Of Invoice)

End Class

End Namespace
