' _default uses -1, which lies outside the 1 and 2 of VAT and COSTS.
Namespace Accounting
Public Enum CustomPurposes
    _default = -1
    VAT = 1
    COSTS = 2
End Enum
End Namespace
