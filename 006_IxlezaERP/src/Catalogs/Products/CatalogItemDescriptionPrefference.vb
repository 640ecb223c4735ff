' _default is -1 and has no Description, unlike PlainText (0) and HtmlText (1).
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CatalogItemDescriptionPrefference
    _default = -1
    <Description("Prostý text")>
    PlainText = 0
    <Description("HTML text")>
    HtmlText = 1
End Enum
End Namespace
