' Defines the exchange-rate enums: the purposes a rate serves, which period's rate to take, and
' the rate sources. Description attributes hold the display text.
Imports System.ComponentModel

Namespace Culture.ExRates
    ''' <summary>
    ''' Purposes are grouped by hundreds rather than numbered in sequence. _base is -1 and no member
    ''' is 0, so a default value names no purpose.
    ''' </summary>
    Public Enum ExRatePurposes
        <Description("(výchozí nastavení)")> _base = -1
        <Description("Nákupní faktura")> BuyInvoice = 1
        <Description("Kalkulace nákupní ceny")> BuyPriceCalculation = 2
        <Description("Prodejní faktura")> SellInvoice = 10
        <Description("Prodejní faktura (DPH)")> SellInvoiceVAT = 11
        <Description("Zálohová faktura")> AdvancesInvoices = 12
        <Description("Prodejní cena")> SellPriceCalculation = 100
        <Description("Konkurenční cena")> ConcurencyPriceCalculation = 120
        <Description("Platba")> Payment = 500
        <Description("Smlouva")> Agreement = 600
        <Description("Interní doklad")> InternalDocument = 700
        <Description("Ostatní doklady")> OtherDocuments = 800
    End Enum

    ''' <summary>
    ''' Jaký kurz má být použit pro přepočet 
    ''' </summary>
    Public Enum ExchangeRatePeriodSelection
        ''' <summary>
        ''' Numbered 1 to 3 with no 0 member, so a default value matches no selection.
        ''' </summary>
        <Description("První den nastaveného období")> FirstDayCurrentPeriod = 1
        <Description("Poslední den předchozího období")> LastDayPreviousPeriod = 2
        <Description("Základní kurz")> Base = 3
    End Enum

    ''' <summary>
    ''' Sources run 1 to 5, and here too 0 is unnamed.
    ''' </summary>
    Public Enum ExchangeRateSources
        <Description("Česká národní banka (Česká Republika)")> CNB = 1
        <Description("Slovenská národní banka (Slovensko)")> NBS = 2
        <Description("Polská národní banka (Polsko)")> NBP = 3
        <Description("PEKAO banka (Polsko)")> PEKAO = 4
        <Description("MNB banka (Maďarsko)")> MNB = 5
    End Enum
End Namespace
