' _default is -1 and the rules are 1 and 2, so 0 matches no member.
Namespace Catalogs.Products
Public Enum CatalogItemProductPriorityRule
    _default = -1
    Cheapest = 1
    MostExpensive = 2
End Enum
End Namespace
