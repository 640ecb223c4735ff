' Reference price level choice; SystemDefault is 0 and therefore the default value.
Namespace Prices.Policy
    Public Enum RefferencePriceLevel
        SystemDefault
        BaseLevel
        Price2
    End Enum
End Namespace
