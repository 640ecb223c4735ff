Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Prices

Public Class DocumentItemBaseTests
    Private Class Item
        Inherits DocumentItemBase
        Public Overrides Sub LoadDefaults()
        End Sub
        Public Overrides Sub LoadDefaults(Data As DocumentItemData)
        End Sub
    End Class

    <Fact>
    Public Sub ATotalEnteredBeforeTheQuantityKeepsTheUnitPrices()
        Dim line As New Item
        line.VATRate = 21
        line.UnitPriceRetail = 50
        ' Entered while Quantity is zero: the unit price stays 50, and with VAT it is 50 x 1.21 =
        ' 60.50.
        line.TotalPriceRetail = 100
        Assert.Equal(50.0, line.UnitPriceRetail)
        Assert.Equal(60.5, line.UnitPriceRetailIncVAT)
        Assert.Equal(0.0, line.TotalPriceCustomer)
        ' With quantity 2 the customer total becomes 2 x 50 = 100.
        line.Quantity = 2
        Assert.Equal(100.0, line.TotalPriceCustomer)
    End Sub
End Class
