' Preffered is 0, so a value that was never set selects it.
Namespace Catalogs
Public Enum DataDisplayOptions
    Preffered = 0
    Connected = 1
    AllItems = 2
End Enum
End Namespace
