Namespace Payments
    ''' <summary>
    ''' E_NA is -1, so a zero default is not a valid import type.
    ''' </summary>
    Public Enum PaymentImportType
        E_NA = -1
        E_TRANSFER = 1
        E_CASH_IN = 2
        E_CASH_OUT = 3
    End Enum
End Namespace
