' Basic is 0, so an unset value selects Basic rather than Advanced.
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CatalogItemSearchAlgorithm
    <Description("Základní")>
    Basic = 0
    <Description("Pokročilý")>
    Advanced = 1
End Enum
End Namespace
