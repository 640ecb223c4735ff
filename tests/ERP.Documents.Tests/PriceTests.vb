Imports System.Globalization
Imports Ixleza.ERP.Prices
Imports Ixleza.ERP.Prices.Product

Public Class PriceTests

    <Fact>
    Public Sub MarginIsProfitOverSellPriceAndMarkupIsProfitOverPurchasePrice()
        Dim m As New Margin.MarginCalculator(80, 100)
        ' Purchase 80 and sell 100 give a profit of 20. That is 20 / 100 = 20 % margin and 20 / 80
        ' = 25 % markup.
        Assert.Equal(20.0, m.ValueInPercent(MarginCalculatorModes.ProfitMargin), 6)
        Assert.Equal(25.0, m.ValueInPercent(MarginCalculatorModes.TradingMargin), 6)
        ' Without a mode, the value equals the trading margin, 25.
        Assert.Equal(25.0, m.ValueInPercent, 6)
        ' A zero sell price gives 0 instead of a division by zero, and so does a zero purchase
        ' price for the markup.
        Assert.Equal(0.0, New Margin.MarginCalculator(80, 0).ValueInPercent(MarginCalculatorModes.ProfitMargin))
        Assert.Equal(0.0, New Margin.MarginCalculator(0, 100).ValueInPercent(MarginCalculatorModes.TradingMargin))
    End Sub

    <Fact>
    Public Sub ReferencePriceRulesSurviveTheirXmlInACommaDecimalCulture()
        Dim saved = CultureInfo.CurrentCulture
        Try
            ' cs-CZ writes 1.5 as 1,5, so the round trip shows whether the rules' XML survives a
            ' comma-decimal culture.
            CultureInfo.CurrentCulture = New CultureInfo("cs-CZ")
            Dim source As New RCPriceRule("R", RCPriceRuleModes.Average, 10, "")
            Dim first As New RCPriceRuleItem(7, RCPriceCondtionValueSource.Stock, 1, 1.5)
            first.DisallowSuppliers.AddRange({11, 12})
            source.Rules.Add(first)
            source.Rules.Add(New RCPriceRuleItem(8, RCPriceCondtionValueSource.PriceList_Stock, 2, 0))

            ' The copy is built only from source.XMLRules, so every field asserted below comes
            ' through the XML.
            Dim copy As New RCPriceRule("R", RCPriceRuleModes.Average, 10, source.XMLRules)

            Assert.True(copy.Valid)
            Assert.Equal(2, copy.Rules.Count)
            Assert.Equal(7, copy.Rules(0).RuleID)
            Assert.Equal(RCPriceCondtionValueSource.Stock, copy.Rules(0).PriceType)
            Assert.Equal(1.5, copy.Rules(0).PriceCharge)
            ' The disallowed suppliers 11 and 12 come back in their original order.
            Assert.Equal({11, 12}, copy.Rules(0).DisallowSuppliers)
            Assert.Equal(RCPriceCondtionValueSource.PriceList_Stock, copy.Rules(1).PriceType)
            ' The third constructor argument, 2, comes back as RuleIndex.
            Assert.Equal(2, copy.Rules(1).RuleIndex)
        Finally
            ' The thread's culture is restored so later tests keep the original formatting.
            CultureInfo.CurrentCulture = saved
        End Try
    End Sub

End Class
