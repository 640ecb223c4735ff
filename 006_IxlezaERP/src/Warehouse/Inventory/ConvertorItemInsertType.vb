' How an item was inserted: auto match is 1 and manual is 2; _NA = 0 is the default.
Namespace Warehouse.Inventory
    Public Enum ConvertorItemInsertType
        _NA = 0
        AutoMatch = 1
        Manual = 2
    End Enum
End Namespace
