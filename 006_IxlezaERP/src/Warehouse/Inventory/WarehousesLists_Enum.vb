' Protocol types 1 and 2, and inventory progress from Started = 1 through Phase2Done = 3.
Namespace Warehouse.Inventory
    Public Enum ProtocolType
        PositionCorrections = 1
        PhysicalCorrections
    End Enum

    Public Enum InventoryStatus
        Started = 1
        Phase1Done = 2
        Phase2Done = 3
    End Enum
End Namespace
