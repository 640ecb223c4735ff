' general = 1 is the only member, so an unset value of 0 matches none.
Namespace Catalogs.Products
Public Enum DeliveryTimeAlgorithm
    general = 1
End Enum
End Namespace
