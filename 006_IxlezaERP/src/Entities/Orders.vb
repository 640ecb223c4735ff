' Defines a serializable order container whose single data-contract member is a list of OrderItem,
' plus nested enumerations for GoPay payment methods, payment types and order types. Each enum
' uses _NA = -1 to mean nothing chosen, and two of them attach Czech display text through
' Description attributes.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Ixleza.Core.Registration
Imports Ixleza.Core.ERP
Imports Ixleza.Core.TecDOC
Imports Ixleza.Core.TecDOC.Entities

Namespace Entities

    <DataContract>
    Public Class Orders
        ''' <summary>
        ''' Only this member is marked DataMember, so DataContractSerializer reads and writes
        ''' nothing else of the class; the initializer gives a newly constructed instance an empty
        ''' list rather than Nothing.
        ''' </summary>
        <DataMember>
        Public Property Items As List(Of OrderItem) = New List(Of OrderItem)

        Public Enum GoPayPaymentMethods
            <Description("Nevybráno")> _NA = -1
            <Description("Platební karta")> PaymentCard = 0
            <Description("Bankovní převod")> BankTransfer = 1
            <Description("Premium SMS")> PremiumSms = 2
            <Description("Mplatba")> MPayment = 3
            <Description("Paysafecard")> Paysafecard = 4
            <Description("SuperCASH")> SuperCash = 5
            <Description("GoPay účet")> GoPay = 6
            <Description("PayPal účet")> PayPal = 7
            <Description("Platba bitcoiny")> Bitcoin = 8
        End Enum

        ''' <summary>
        ''' No member has the value 0, so an unassigned PaymentTypes value is 0 and matches no named
        ''' member.
        ''' </summary>
        Public Enum PaymentTypes
            _NA = -1
            Cash = 1
            WireTransfer = 2
        End Enum
        ''' <summary>
        ''' Values come from the explicit numbers, not declaration order: StockManufacturer is 6
        ''' though listed third, and Manufacturing is 500.
        ''' </summary>
        Public Enum Types
            ''' <summary>
            ''' Browsable(False) hides this placeholder from components that honor
            ''' BrowsableAttribute, such as a property grid.
            ''' </summary>
            <Browsable(False)> <Description("<N/A>")> _NA = -1
            <Description("Běžná")> Common = 0
            <Description("Skladová")> Stock = 1
            <Description("Skladová (výrobce)")> StockManufacturer = 6
            <Description("Intradenní")> Intraday = 2
            <Description("Osobní")> Personal = 5
            <Description("Výroba")> Manufacturing = 500
        End Enum
    End Class
End Namespace
