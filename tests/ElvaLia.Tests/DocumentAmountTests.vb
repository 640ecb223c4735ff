Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Documents

Public Class DocumentAmountTests
    ''' <summary>
    ''' A line in CZK with EUR as the foreign currency; LoadDefaults takes everything from Data.
    ''' </summary>
    Private Class ItemAmount
        Inherits DocumentItemAmount
        Public Overrides Sub LoadDefaults()
            LoadDefaults(New DocumentItemData(Currencies.CZK, Currencies.CZK, 1, 0, -1))
        End Sub
        Public Overrides Sub LoadDefaults(Data As DocumentItemData)
            ResetPrices()
            iIDCurrencyBase = Data.IDCurrencyBase
            iIDCurrencyForeign = Data.IDCurrencyForeign
            iExRate = Data.ExRate
            VATRate = Data.VATRate
            RaiseEvents()
        End Sub
    End Class

    ''' <summary>
    ''' A document whose lines are given in memory instead of loaded from the database.
    ''' </summary>
    Private Class Amount
        Inherits DocumentAmount
        Protected Overrides Sub RecalculateAmount_ReloadForRecalculation()
        End Sub
        Protected Overrides Sub RecalculateAmount_ClearOldValues()
        End Sub
        Protected Overrides Sub RecalculateAmount_SaveAll()
        End Sub
    End Class

    Private Shared Function Line(VATRate As Double, Quantity As Double, UnitPrice As Double) As ItemAmount
        Dim l As New ItemAmount
        l.LoadDefaults(New DocumentItemData(Currencies.CZK, Currencies.EUR, 25, VATRate, -1))
        l.Quantity = Quantity
        l.UnitPriceCustomer = UnitPrice
        Return l
    End Function

    <Fact>
    Public Sub DocumentSumsVATPerRateRoundsTheTotalAndConvertsTheCurrency()
        Dim doc As New Amount With {.CurrencyID = Currencies.CZK, .CurrencyForeignID = Currencies.EUR, .ExRate = 25D, .ExRateDivide = False,
                                    .PriceType = TypCeny.VcetneDPH, .RoundingStyle = RoundStyle.Na_1, .RoundingType = RoundType.Math}
        doc.ItemAmounts.Add(Line(21, 3, 100.1))
        doc.ItemAmounts.Add(Line(12, 1, 50))
        doc.RecalculateAmount()

        ' 21 %: 3 x 100.10 = 300.30 + 63.06 VAT; 12 %: 50.00 + 6.00 VAT. EUR at 25 CZK.
        Assert.Equal({12D, 21D}, doc.ItemsGroupedByVAT.Keys.ToArray)
        Assert.Equal(350.3D, doc.TotalWithoutVAT)
        Assert.Equal(69.06D, doc.TotalVAT)
        Assert.Equal(419.36D, doc.TotalWithVAT)
        ' EUR with VAT keeps three decimals per line (12.012 x 1.21 = 14.535, 2.000 x 1.12 = 2.240).
        Assert.Equal(16.78D, doc.TotalWithVATForeign)
        ' The EUR total rounds to 17.00; the 0.22 EUR difference is 5.50 CZK.
        Assert.Equal(17D, doc.TotalForeign)
        Assert.Equal(5.5D, doc.RoundingsWithVAT)
        Assert.Equal(424.86D, doc.Total)
    End Sub

    <Fact>
    Public Sub ATotalEnteredBeforeTheQuantityKeepsTheUnitPrice()
        Dim l = Line(21, 0, 50)
        l.TotalPriceCustomer = 100
        Assert.Equal(50.0, l.UnitPriceCustomer)
        l.Quantity = 2
        Assert.Equal(100.0, l.TotalPriceCustomer)
    End Sub
End Class
