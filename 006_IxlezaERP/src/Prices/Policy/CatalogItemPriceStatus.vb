' Price status of a catalog item, with Czech captions: dynamic is 0, fixed is 1 and locked is 2.
Imports System.ComponentModel

Namespace Prices.Policy
    Public Enum CatalogItemPriceStatus
        <Description("Dynamická")> [dynamic]
        <Description("Fixní")> [fixed]
        <Description("Fixní (uzamčená)")> locked
    End Enum

End Namespace
