' Preset change kinds. Value 5 is skipped after MainSupplierWithoutPriceChange = 4, and
' SetIsIgnored = 6 continues implicitly up to SetOneSupplierAndRefferencePrice = 9.
Namespace Warehouse.Inventory
 
    Public Enum PresetChangeType
        None = 0
        CheapestSupplierAndPricelistPrice = 1
        CheapestSupplierAndCurrentPurchasePrice = 2
        MainSupplierAndAverageStockPrice = 3
        MainSupplierWithoutPriceChange = 4
        SetIsIgnored = 6
        SetNote
        SetOneSupplierAndCurrentPurchasePrice
        SetOneSupplierAndRefferencePrice
    End Enum
End Namespace
