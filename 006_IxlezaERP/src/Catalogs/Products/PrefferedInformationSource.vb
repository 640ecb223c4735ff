' UseDefault is -1 and the four choices are 1 to 4, so 0 matches none.
Namespace Catalogs.Products
Public Enum PrefferedInformationSource
    UseDefault = -1
    CustomPreffered = 1
    InternalPrefferd = 2
    CustomOnly = 3
    InternalOnly = 4
End Enum
End Namespace
