' Four checker kinds numbered 0 to 3: ARES, VIES, ZRSR and GUS.
Namespace Accounting
    Public Enum CheckerType
        ARES = 0
        VIES = 1
        ZRSR = 2
        GUS = 3
    End Enum
End Namespace
