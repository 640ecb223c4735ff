' After _na = -1, implicit numbering gives Discounted the value 0 and Retail the value 1.
Namespace Commissions
Public Enum CommissionPriceSource
    _na = -1
    Discounted
    Retail
End Enum
End Namespace
