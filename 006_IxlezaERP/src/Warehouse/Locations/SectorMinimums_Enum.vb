' States, target types and move states for sector minimums, all with Czech captions.
Imports System.ComponentModel

Namespace Warehouse.Locations
    Public Enum MinimumsAtSectorsStates
        <Description("OK")> OK = 0
        ''' <summary>
        ''' PossibleToFillSomething = 1, PossibleToFillCompletely = 2 and ImpossibleToFill = 3 come
        ''' from the implicit count.
        ''' </summary>
        <Description("Možno doplnit částečně")> PossibleToFillSomething
        <Description("Možno doplnit kompletně")> PossibleToFillCompletely
        <Description("Nelze doplnit")> ImpossibleToFill
    End Enum

    Public Enum MinimumsAtSectorsTargetTypes
        <Description("Sektor")> Sector = 0
        <Description("Skupina sektorů")> SectorGroup
    End Enum

    Public Enum MinimumsAtSectorsMoveStates
        ''' <summary>
        ''' Move states skip 1: Holt = 0, Picked = 2 and Committed = 3.
        ''' </summary>
        <Description("Rezervováno")> Holt = 0
        <Description("Vybráno")> Picked = 2
        <Description("Doplněno")> Committed = 3
    End Enum
End Namespace
