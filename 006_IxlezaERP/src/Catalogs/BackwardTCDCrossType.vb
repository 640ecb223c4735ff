' none is 0, the default, ahead of Exact (1) and Extended (2).
Namespace Catalogs
Public Enum BackwardTCDCrossType
    none = 0
    Exact = 1
    Extended = 2
End Enum
End Namespace
