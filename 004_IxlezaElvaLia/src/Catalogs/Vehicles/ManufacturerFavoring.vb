Namespace Catalogs.Vehicles
    Public Enum ManufacturerFavoring
        none = -1
        ByProvider = 1
        ByCustomer = 2
    End Enum
End Namespace
