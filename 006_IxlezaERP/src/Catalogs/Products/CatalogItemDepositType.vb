' NonGoods is 0, so an unset value means NonGoods rather than Goods.
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CatalogItemDepositType
    <Description("Služba (nezbožová karta)")>
    NonGoods = 0

    <Description("Zboží")>
    Goods = 1
End Enum

End Namespace
