Imports Ixleza.ERP.Documents
Imports Ixleza.ERP.Documents.Orders.Customer
Imports ElvaLia = Ixleza.ElvaLia.Documents

Public Class DocumentAmountTests

    ''' <summary>
    ''' A document amount whose lines are handed over in memory, as the ERP amount loaders hand
    ''' over the lines they filled; nothing is reloaded or saved.
    ''' </summary>
    Private Class Amount
        Inherits ElvaLia.DocumentAmount
        Protected Overrides Sub RecalculateAmount_ReloadForRecalculation()
        End Sub
        Protected Overrides Sub RecalculateAmount_ClearOldValues()
        End Sub
        Protected Overrides Sub RecalculateAmount_SaveAll()
        End Sub
    End Class

    ''' <summary>
    ''' An order line's amount as the ERP creates it for item ID at the customer price level.
    ''' </summary>
    Private Shared Function OrderLine(ID As Integer, VATRate As Double, Quantity As Double, UnitPrice As Double) As DocumentItemAmount(Of OrderItem)
        Dim l As New DocumentItemAmount(Of OrderItem)(ID, PriceLevels.Customer)
        l.VATRate = VATRate
        l.Quantity = Quantity
        l.UnitPriceCustomer = UnitPrice
        Return l
    End Function

    <Fact>
    Public Sub OrderLinesAddUpPerVATRateIntoTheDocumentTotals()
        Dim first = OrderLine(11, 21, 3, 100.1)
        ' A returned line carries a negative quantity and, as the ERP stores it, a negative unit
        ' price; its totals use the absolute quantity, so they come out negative.
        Dim credit = OrderLine(12, 12, -1, -50)
        Assert.Equal(300.3, first.TotalPriceCustomer, 6)
        Assert.True(credit.QuantityNegative)
        Assert.Equal(-50.0, credit.TotalPriceCustomer, 6)

        Dim doc As New Amount With {.PriceType = ElvaLia.TypCeny.VcetneDPH}
        doc.ItemAmounts.Add(first)
        doc.ItemAmounts.Add(credit)
        doc.RecalculateAmount()

        ' 21 %: 300.30 + 63.06 VAT; 12 %: the returned line takes 50.00 + 6.00 VAT off.
        Assert.Equal({12D, 21D}, doc.ItemsGroupedByVAT.Keys.ToArray)
        Assert.Equal(250.3D, doc.TotalWithoutVAT)
        Assert.Equal(57.06D, doc.TotalVAT)
        Assert.Equal(307.36D, doc.TotalWithVAT)
    End Sub

    <Fact>
    Public Sub OnlyTheFiveDocumentItemKindsHaveStoredPriceDetails()
        ' The item kind picks the PRICES_ItemPriceDetails type before any query runs.
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() DocumentItemAmount.LoadItems(Of String)(New List(Of Integer) From {1}, PriceLevels.Customer))
        Assert.Equal("Invalid object type", ex.Message)
    End Sub

End Class
