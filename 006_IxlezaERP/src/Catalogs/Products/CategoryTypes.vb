' Group through Brand run from 1 to 5. _notset sits at -1 with its own Description, and 0 matches
' no member.
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CategoryTypes
    <Description("(bez omezení)")>
    _notset = -1

    <Description("Skupina")>
    Group = 1

    <Description("Podskupina")>
    Subgroup = 2

    <Description("Sortiment")>
    Sortiment = 3

    <Description("Název")>
    Name = 4

    <Description("Výrobce")>
    Brand = 5
End Enum
End Namespace
