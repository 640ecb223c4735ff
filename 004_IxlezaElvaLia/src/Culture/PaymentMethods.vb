' Payment methods with their display texts in Description attributes; WireTransferCustomerOnly
' marks the members reserved for customers with a wire-transfer agreement.
Imports System.ComponentModel

Namespace Culture
    ''' <summary>
    ''' Způsob platby (GoPay)
    ''' </summary>
    Public Enum PaymentMethods
        ''' <summary>
        ''' -1 means not set.
        ''' </summary>
        <Description("(nenastaveno)")> _NA = -1
        <Description("Hotovost (při převzetí zboží)")> Cash = 1
        ''' <summary>
        ''' Unnumbered members count on from Cash = 1, so Transfer is 2 and Voucher is 5. A member
        ''' inserted among them would share its value with DeliveryCash = 6.
        ''' </summary>
        <WireTransferCustomerOnly, Description("Převodní příkaz - na splatnost (po dodání zboží)")> Transfer
        <Description("Platební karta (při převzetí zboží)")> CardPersonally
        <Description("Převodní příkaz - předem (před dodáním zboží)")> Before
        <WireTransferCustomerOnly, Description("Poštovní poukázka (po dodání zboží)")> Voucher
        <Description("Dobírka (při převzetí zboží)")> DeliveryCash = 6
        <Description("Platební brána GoPay (při odeslání objednávky)")> GoPay = 7
        <Description("Platební brána Payout (při odeslání objednávky)")> Payout = 8

    End Enum
End Namespace
