' Abstract invoice list that adds no members of its own; it only fixes DocumentList's four type
' arguments and constrains the invoice, amount and item types.
Namespace Documents.Invoices
    Public MustInherit Class InvoiceList(Of TInvoice As IInvoice(Of TInvoice, TInvoiceAmount, TInvoiceItem), TInvoiceLoadParams, TInvoiceAmount As IInvoiceAmount, TInvoiceItem As IInvoiceItem)
        Inherits DocumentList(Of TInvoice, TInvoiceLoadParams, TInvoiceAmount, TInvoiceItem)

    End Class

End Namespace
