Namespace Warehouse.Inventory
    Public Enum InventoryType
        ''' <summary>
        ''' Uplna inventura
        ''' </summary>
        ''' <remarks></remarks>
        FullInventory = 1
        ''' <summary>
        ''' Inventura cykem pohyby ukotvena platnosti od (Valid_from_date)
        ''' </summary>
        ''' <remarks></remarks>
        CycleCount
        ''' <summary>
        ''' CycleCount is 2 and FastInventory 3, numbered implicitly after FullInventory.
        ''' </summary>
        FastInventory
    End Enum
End Namespace
