Namespace Catalogs.Vehicles
    Public Enum ManufacturerFavoring
        none = -1
        ByProvider = 1
        ByCustomer = 2
        ''' <summary>
        ''' All and Customer are aliases that share the values 1 and 2 with ByProvider and
        ''' ByCustomer.
        ''' </summary>
        All = ByProvider
        Customer = ByCustomer
    End Enum
End Namespace
