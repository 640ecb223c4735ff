' inhert is 0 and has no Description. Each of the four scopes from 1 to 4 carries its own
' Description.
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CatalogItemSearchScopes
    inhert = 0
    <Description("Katalogová karta")>
    CodeMain = 1
    <Description("OE číslo")>
    CodeOE = 2
    <Description("Čárový kód")>
    CodeEAN = 3
    <Description("Číslo produktu")>
    ProductCode = 4
End Enum
End Namespace
