' Request for invoices within a date range. LoadAll defaults to True, as it does for delivery
' notes.
Namespace Documents.Invoices

Public NotInheritable Class Request : Inherits Ixleza.Core.API.Request

    <ComponentModel.DataAnnotations.Required>
    Public Property DateFrom As Date = Nothing

    <ComponentModel.DataAnnotations.Required>
    Public Property DateTo As Date = Nothing

    Public Property LoadAll As Boolean = True

End Class

End Namespace
