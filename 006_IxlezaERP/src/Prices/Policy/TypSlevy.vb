' Discount type codes -1, 0 and 1; TemporaryTypSlevy reaches the same values by implicit
' numbering.
Namespace Prices.Policy
    Public Enum TypSlevy
        _Nenastaveno = -1
        _Standardni = 0
        _PomerMOCMarze = 1
    End Enum
End Namespace
