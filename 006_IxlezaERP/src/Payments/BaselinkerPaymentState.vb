' Baselinker payment states with Czech captions; the values match GoPayPaymentState member for
' member, from _NA = -1 through PartiallyRefunded = 7.
Imports System.ComponentModel

Namespace Payments
    Public Enum BaselinkerPaymentState
        <Description("---")>
        _NA = -1
        ''' <summary>
        ''' Created is 0, so a new field of this type reads as Created, not _NA.
        ''' </summary>
        <Description("Založeno")>
        Created = 0
        <Description("Vybrána platební metoda")>
        PaymentMethodChosen = 1
        <Description("Zaplaceno")>
        Paid = 2
        <Description("Předautorizováno")>
        Authorized = 3
        <Description("Zrušeno")>
        Canceled = 4
        <Description("Vypršela platnost")>
        Timeouted = 5
        <Description("Refundováno")>
        Refunded = 6
        <Description("Částečně refundováno")>
        PartiallyRefunded = 7
    End Enum
End Namespace
