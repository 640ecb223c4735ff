' Access entries. An AccessEntry attribute can take another member as its argument, so
' Catalog_Tecdoc and Catalog_Cross both reference Catalogs, while Cross and TecDoc carry no
' attribute.
Imports System.ComponentModel

Namespace Users.Access
    Public Enum AccessEntries
        <Description("Katalogy & hledání")>
        <AccessEntry>
        Catalogs = 1
        <Description("Katalog TecDOC")>
        <AccessEntry(AccessEntries.Catalogs)>
        Catalog_Tecdoc = 1001
        <AccessEntry(AccessEntries.Catalogs)>
        Catalog_Cross = 1002
        Cross = 1003
        TecDoc = 1004
    End Enum
End Namespace
