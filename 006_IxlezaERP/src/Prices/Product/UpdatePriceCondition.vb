' Condition for overwriting a price: all (1), new bigger (2), new smaller (3) or null only (9).
Namespace Prices.Product
    Public Enum UpdatePriceCondition
        _NA = -1
        All = 1
        NewBigger = 2
        NewSmaller = 3
        NullOnly = 9
    End Enum
End Namespace
