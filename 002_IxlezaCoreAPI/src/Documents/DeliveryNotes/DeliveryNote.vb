' Delivery note document, adding nothing to the Document base.
Namespace Documents.DeliveryNotes

Public Class DeliveryNote

    Inherits Ixleza.Core.API.Documents.Document

End Class

End Namespace
