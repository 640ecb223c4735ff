' Hide is 0, the default, ahead of Block (1) and Inform (2).
Imports System.ComponentModel

Namespace Catalogs.Products
Public Enum ConditionsCategoryBehavior
    <Description("Skrýt položku")>
    Hide = 0
    <Description("Zobrazit ale blokovat")>
    Block = 1
    <Description("Pouze informovat")>
    Inform = 2
End Enum
End Namespace
