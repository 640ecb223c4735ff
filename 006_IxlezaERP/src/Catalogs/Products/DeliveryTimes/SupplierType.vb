' _notset is -1, supplier is 1 and branch is 2, so 0 matches no member.
Namespace Catalogs.Products.DeliveryTimes
Public Enum SupplierType
    _notset = -1
    supplier = 1
    branch = 2
End Enum
End Namespace
