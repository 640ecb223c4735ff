' _na is -1, Licence is 1 and Document is 2, so 0 matches none.
Namespace Commissions
    Public Enum CommissionSource
        _na = -1
        Licence = 1
        Document = 2
    End Enum
End Namespace
