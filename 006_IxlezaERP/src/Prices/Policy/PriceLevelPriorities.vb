' Chooses between discount and stored price; PriorityOnDiscount is 0 and therefore the default.
Namespace Prices.Policy

    Public Enum PriceLevelPriorities
        PriorityOnDiscount
        PriorityOnStoredPrice
    End Enum
End Namespace
