Namespace Catalogs.Products
''' <summary>
''' Values are sparse, from 1 to 125; an unset field holds 0, unnamed.
''' </summary>
Public Enum CatalogListPresets
    none = -1
    'podle elektra
    ReplacingList = 1
    UnivarsalPartsList = 2
    ValidateOrder = 10
    DocumentItem = 20

    'pro eshop a detaily eshopu
    EcommerceList = 100
    EcommerceDetail = 120

End Enum
End Namespace
