' Inventory finish results with Czech captions. NotFinnished = 0 is the default, and values 1 to 4
' cover the finished outcomes.
Imports System.ComponentModel

Namespace Warehouse.Inventory
    Public Enum FinnishedResult
        <Description("Nedokončeno")> NotFinnished = 0
        <Description("Bez rozdílu")> NoDifferences = 1
        <Description("Kontrola rozdílů")> CheckingDifferences = 2
        <Description("Rozdíly přeskočeny")> CheckingDifferencesSkipped = 3
        <Description("Ukončeno ručně")> ManuallyFinnished = 4
    End Enum

End Namespace
