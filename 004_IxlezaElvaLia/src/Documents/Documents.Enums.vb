' Holds small choice enums whose Description attributes give display text. In each, 0 is explicit
' and is the default, so HoldPricesExclVAT, HoldCustomerPrice, HoldForeignCurrency and
' AllFromItems apply when nothing is set.
Imports System.ComponentModel

Namespace Documents

    Public Enum VatRateBehaviors
        <Description("Keep price excl. VAT")> HoldPricesExclVAT = 0
        <Description("Keep price incl. VAT")> HoldPricesIncVAT = 1
    End Enum

    Public Enum RetailPriceBehaviors
        <Description("Keep customer price")> HoldCustomerPrice = 0
        <Description("Keep customer discount")> HoldCustomerDiscount = 1
    End Enum

    Public Enum ExRateBehaviors
        <Description("Keep foreign currency")> HoldForeignCurrency = 0
        <Description("Keep system currency")> HoldBaseCurrency = 1
    End Enum

    ''' <summary>
    ''' Three explicit values, 0 to 2, each stating in its Description which VAT amount is derived
    ''' from which.
    ''' </summary>
    Public Enum ForeignVATCalculationTypes
        <Description("DPH v cizí měně a v základní měně je počítáno z položek faktury")> AllFromItems = 0
        <Description("DPH v základní měně je počítáno z hodnoty DPH v cizí měně")> BaseFromForeign = 1
        <Description("DPH v cizí měně je počítáno z hodnoty DPH v základní měně VAT")> ForeignFromBase = 2
    End Enum
End Namespace
