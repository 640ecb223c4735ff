Namespace Catalogs.Products
''' <summary>
''' Service is 0, so an unset field reads as Service, not _NA.
''' </summary>
Public Enum ChainedItemType
    _NA = -1
    Service = 0 'zaznamy retezu naplnene systemovymi sluzbami
    Goods = 1 'zaznamy retězu naplnene katalogovymi kartami
End Enum
End Namespace
