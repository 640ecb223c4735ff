' Received invoice amount that only passes the invoice ID and the ReceivedInvoice price-detail
' item type to the InvoiceAmount base constructor.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ElvaLia.Documents

Namespace Documents.Invoices.Received
    Public Class ReceivedInvoiceAmount : Inherits InvoiceAmount : Implements Received.IReceivedInvoiceAmount

        Public Sub New(ByVal ReceivedInvoiceID As Integer)
            MyBase.New(ReceivedInvoiceID, PriceDetailItemType.ReceivedInvoice)
        End Sub

    End Class
End Namespace
