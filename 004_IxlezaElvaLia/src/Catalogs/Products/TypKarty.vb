' Card kinds are Produkt (1) or Sluzba (2), and Zbozi aliases Produkt.
Namespace Catalogs.Products
    Public Enum TypKarty As Integer
        _unknown = -1
        Produkt = 1
        Sluzba = 2
        Zbozi = Produkt
    End Enum

End Namespace
