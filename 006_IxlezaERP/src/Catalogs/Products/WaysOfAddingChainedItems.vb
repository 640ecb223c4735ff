' CatalogItemAfterCatalogSubItem is 0, so an unset value picks it over
' CatalogItemIfNotCatalogSubItem (1).
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum WaysOfAddingChainedItems
    <Description("Dodavatelské, pak katalogové")>
    CatalogItemAfterCatalogSubItem = 0

    <Description("Dodavatelské a pokud nejsou, pak katalogové")>
    CatalogItemIfNotCatalogSubItem = 1

End Enum
End Namespace
