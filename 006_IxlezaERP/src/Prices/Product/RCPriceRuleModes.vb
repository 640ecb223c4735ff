' Combines valid values by taking the first one (1) or by averaging them (2).
Imports System.ComponentModel

Namespace Prices.Product
    Public Enum RCPriceRuleModes
        _NA = -1
        <Description("První platná hodnota")> FirstValue = 1
        <Description("Průměr platných hodnot")> Average = 2
    End Enum
End Namespace
