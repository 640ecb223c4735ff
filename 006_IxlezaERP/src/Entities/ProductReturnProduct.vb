' Describes one returned product: its catalog item, amount, source invoice and delivery note,
' delivery time and return reason, with no constructor.
Namespace Entities
Public Class ProductReturnProduct

    Public Property ID As Integer
    Public Property CatalogItemID As Integer
    Public Property CatalogItemGroupID As Integer
    Public Property CatalogItemCode As String
    Public Property Mark As String
    Public Property Name As String
    Public Property Amount As Integer
    Public Property InvoiceID As Integer
    Public Property DeliveryNoteID As Integer
    Public Property Delivered As DateTime
    Public Property ReturnReasonID As Integer

End Class
End Namespace
