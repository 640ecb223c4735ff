' _NA is -1, and the four VazbaNa_ members use 1 to 4.
Namespace Accounting
Public Enum TypVazbyDeniku
    _NA = -1
    VazbaNa_Doklad = 1
    VazbaNa_VydejPrijem = 2
    VazbaNa_Uhradu = 3
    VazbaNa_Zapocet = 4
End Enum
End Namespace
