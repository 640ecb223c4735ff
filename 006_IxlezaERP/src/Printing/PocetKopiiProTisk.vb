' Copy count rule: one copy (1), by quantity (2) or by individual quantity (3).
Namespace Printing
    Public Enum PocetKopiiProTisk
        JednaKopie = 1
        DleMnozstvi = 2
        IndividualniMnozstvi = 3
    End Enum
End Namespace
