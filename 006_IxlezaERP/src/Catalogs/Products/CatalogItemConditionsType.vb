' Included is 0, so an unset value means Included, not Unknown (-1).
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CatalogItemConditionsType
    <Description("(není)")>
    Unknown = -1
    <Description("Použít")>
    Included = 0
    <Description("Vynechat")>
    Excluded = 1
End Enum
End Namespace
