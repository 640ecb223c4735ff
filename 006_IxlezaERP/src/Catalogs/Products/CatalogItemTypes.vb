' Goods is 1 and Service is 2. SubItem jumps to 10, and 0 matches no member.
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CatalogItemTypes
    <Description("Zboží")>
    Goods = 1
    <Description("Služba (nezbožová karta)")>
    Service = 2
    <Description("Produkt (dodavatel katalogové karty)")>
    SubItem = 10
End Enum
End Namespace
