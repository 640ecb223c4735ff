' Issued invoice amount that chooses its price-detail item type from the price level: Subcustomer
' uses IssuedInvoiceSubcustomer, and any other level uses IssuedInvoice.
Namespace Documents.Invoices.Issued
    Public Class IssuedInvoiceAmount
        Inherits Invoices.InvoiceAmount
        Implements Issued.IIssuedInvoiceAmount

        Public Sub New(ByVal IssuedInvoiceID As Integer,
                       ByVal PriceLevel As PriceLevels)
            MyBase.New(IssuedInvoiceID, If(PriceLevel = PriceLevels.Subcustomer,
                                           PriceDetailItemType.IssuedInvoiceSubcustomer, PriceDetailItemType.IssuedInvoice))
        End Sub

    End Class

End Namespace
