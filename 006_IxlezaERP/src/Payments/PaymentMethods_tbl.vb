' Defines the payment methods offered on documents and the states of an advance payment's proforma
' invoice. Each method has a Czech caption, and some also carry a marker attribute,
' PaymentInAdvance or WireTransferCustomerOnly, that classifies the method.
Imports System.ComponentModel

Namespace Payments
    ''' <summary>
    ''' Platební metody
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PaymentMethods
        <Description("(nenastaveno)")>
        _NA = -1

        <Description("Hotovost (při převzetí zboží)")>
        Cash = 1

        ''' <summary>
        ''' Transfer and Voucher are the only two methods marked WireTransferCustomerOnly.
        ''' </summary>
        <Description("Převodní příkaz - na splatnost (po dodání zboží)")>
        <ElvaLia.Culture.WireTransferCustomerOnly>
        Transfer = 2

        <Description("Platební karta (při převzetí zboží)")>
        CardPersonally = 3

        ''' <summary>
        ''' PaymentInAdvance marks Before and every gateway from GoPay = 7 to KlarnaPayments = 14;
        ''' Cash, CardPersonally and DeliveryCash carry neither marker.
        ''' </summary>
        <Description("Převodní příkaz - předem (před dodáním zboží)")>
        <PaymentInAdvance>
        Before = 4

        <Description("Poštovní poukázka (po dodání zboží)")>
        <ElvaLia.Culture.WireTransferCustomerOnly>
        Voucher = 5

        <Description("Dobírka (při převzetí zboží)")>
        DeliveryCash = 6

        <Description("Platební brána GoPay (při odeslání objednávky)")>
        <PaymentInAdvance>
        GoPay = 7

        <Description("Platební brána Payout (při odeslání objednávky)")>
        <PaymentInAdvance>
        Payout = 8

        <Description("Platební brána Przelewy24 (při odeslání objednávky)")>
        <PaymentInAdvance>
        Przelewy24 = 9

        <Description("Platební brána Klarna (při odeslání objednávky)")>
        <PaymentInAdvance>
        Klarna = 10

        <Description("Platební brána Stripe (při odeslání objednávky)")>
        <PaymentInAdvance>
        Stripe = 11

        <Description("Platební brána PayPal (při odeslání objednávky)")>
        <PaymentInAdvance>
        PayPal = 12

        <Description("Platební brána Baselinker")>
        <PaymentInAdvance>
        Baselinker = 13

        <Description("Platební brána KlarnaPayments (při odeslání objednávky)")>
        <PaymentInAdvance>
        KlarnaPayments = 14

    End Enum

    ''' <summary>
    ''' Tracks the proforma invoice of an advance payment: created is 1, then paid is 2; _NA = -1
    ''' means neither.
    ''' </summary>
    Public Enum PayBeforePaymentState
        <Description("---")>
        _NA = -1
        <Description("Zálohová faktura je vytvořena")>
        ProformaInvoiceCreated = 1
        <Description("Zálohová faktura je zaplacena")>
        ProformaInvoiceIsPaid = 2
    End Enum
End Namespace
