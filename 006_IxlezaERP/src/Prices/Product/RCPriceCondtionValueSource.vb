' Order in which the price list and stock are consulted, as the captions show; PriceList_Stock is
' 0 and therefore the default.
Imports System.ComponentModel

Namespace Prices.Product
    Public Enum RCPriceCondtionValueSource
        <Description("Ceník,Sklad")> PriceList_Stock
        <Description("Sklad,Ceník")> Stock_PriceList
        <Description("Ceník")> PriceList
        <Description("Sklad")> Stock
    End Enum
End Namespace
