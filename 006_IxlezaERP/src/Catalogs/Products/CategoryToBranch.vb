' AllBranches is 0, the default, ahead of SomeBranches and Hidden.
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum CategoryToBranch
    <Description("Všechny")>
    AllBranches = 0
    <Description("Některé")>
    SomeBranches = 1
    <Description("Žádné")>
    Hidden = 2
End Enum
End Namespace
