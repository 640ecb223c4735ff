' Payment types with Czech captions. NotSetCashOnly = 0 is what a default-initialised field holds;
' it differs from _NA = -1, which has no caption.
Imports System.ComponentModel

Namespace Payments
    ''' <summary>
    ''' Typ platby
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PaymentTypes
        _NA = -1
        <Description("Hotově (nenastaveno)")> NotSetCashOnly = 0
        <Description("Hotově")> CashOnly = 1
        <Description("Převodem")> Wiretransfer = 2
    End Enum
End Namespace
