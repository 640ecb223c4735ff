' CatalogItems is 0, so an unset value selects it over Products.
Namespace Catalogs.Products
Public Enum CatalogListTypes
    CatalogItems = 0
    Products = 1
End Enum
End Namespace
