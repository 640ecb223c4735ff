' Negative codes for price-rule variables, each with a Czech caption.
Imports System.ComponentModel

Namespace Prices.Product
    Public Enum RCPriceRuleVariables
        _NA = -1
        <Description("Vážený průměr skladových položek")> AverageWhsPrice = -25

        <Description("1. Nejlepší cena")> BestPrice_1 = -10
        <Description("2. Nejlepší cena")> BestPrice_2 = -11
        <Description("3. Nejlepší cena")> BestPrice_3 = -12

        ''' <summary>
        ''' The on-stock variants are the plain best-price codes minus 200, so -10 becomes -210 and
        ''' -12 becomes -212.
        ''' </summary>
        <Description("1. Nejlepší cena (pokud je skladem)")> BestPrice_1_OnStock = -210
        <Description("2. Nejlepší cena (pokud je skladem)")> BestPrice_2_OnStock = -211
        <Description("3. Nejlepší cena (pokud je skladem)")> BestPrice_3_OnStock = -212
    End Enum
End Namespace
