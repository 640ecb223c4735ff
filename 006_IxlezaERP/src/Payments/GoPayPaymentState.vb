' GoPay payment states, each with a Czech caption in its Description attribute; _NA = -1 is
' captioned with a dash.
Imports System.ComponentModel

Namespace Payments
    ''' <summary>
    ''' Stav pokladai v systemu GOPay
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum GoPayPaymentState
        <Description("---")>
        _NA = -1
        ''' <summary>
        ''' Created is 0, the value a field of this enum holds before anything is assigned to it.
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
