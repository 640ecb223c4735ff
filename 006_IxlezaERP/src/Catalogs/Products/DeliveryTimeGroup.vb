' The groups run from 1 to 5, Immediately to Unavailable, so 0 matches none.
Namespace Catalogs.Products
Public Enum DeliveryTimeGroup
    Immediately = 1
    Today = 2
    NextBusinessDay = 3
    Later = 4
    Unavailable = 5
End Enum
End Namespace
