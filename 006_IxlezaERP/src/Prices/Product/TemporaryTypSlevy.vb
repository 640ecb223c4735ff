' Same codes as TypSlevy, assigned implicitly: -1, then 0 and 1.
Namespace Prices.Product
    Public Enum TemporaryTypSlevy
        _Nenastaveno = -1
        _Standardni
        _PomerMOCMarze
    End Enum
End Namespace
