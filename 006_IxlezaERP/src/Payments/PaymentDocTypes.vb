' Lists the kinds of document by which a payment was settled, each with a Czech caption; _NA = -1
' is also hidden from property grids by Browsable(False). Values are set explicitly and are
' neither consecutive nor in declared order, so only the statement types form one contiguous
' block.
Imports System.ComponentModel

Namespace Payments
    ''' <summary>
    ''' Typ dokladu kterym byla zaplacena
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PaymentDocTypes
        ''' <summary>
        ''' Nastaven hodnotou -1 aby se nepodarilo vytvorit doklad vyporadani tohoto typu
        ''' </summary>
        ''' <remarks></remarks>

        <Browsable(False), Description("(nenastaveno)")> _NA = -1
        ''' <summary>
        ''' Platebni metoda ktera spaduje realizaci zalohoveho dokladu
        ''' </summary>
        ''' <remarks>Hodnota platby</remarks>
        <Description("Bankovní doklad")> BankovniPrevod = 1
        ''' <summary>
        ''' PrijmovyDoklad = 2 and VydajovyDoklad = 20 are not adjacent; Zapocet = 3, declared after
        ''' them, fills the slot after 2.
        ''' </summary>
        <Description("Příjmový doklad")> PrijmovyDoklad = 2
        <Description("Výdajový doklad")> VydajovyDoklad = 20
        ''' <summary>
        ''' Jednostranny započet - u nej se postara o realizaci odkazovaného dokladu.
        ''' </summary>
        ''' <remarks>Hodnota platby</remarks>
        <Description("Doklad o zápočtu")> Zapocet = 3
        <Description("Faktoring")> Factoring = 200
        <Description("Dorovnání (odpis rozdílu)")> HaleroveDorovnani = 999
        <Description("Kurzové rozdíly (odpis rozdílu)")> KurzovyRozdil = 9998
        <Description("Nevymahatelné pohledávky (odpis)")> OdpisNevymahtelnePohledavky = 9999
        ''' <summary>
        ''' UcetniOdpisPohledavky = 99991 and UcetniOdpisZavazku = 99992, like ZalohovaPlatba =
        ''' 99993, extend 9999 by one digit, so a new value must be checked against the whole list,
        ''' not just its neighbours.
        ''' </summary>
        <Description("Účetní odpis pohledávky")> UcetniOdpisPohledavky = 99991
        <Description("Účetní odpis závazku")> UcetniOdpisZavazku = 99992
        <Description("Úvěr (úvěrová smlouva)")> Uver = 600
        <Description("Balík pohledávek")> BalikPohledavek = 300
        ''' <summary>
        ''' PlatebniKarta = 30 starts the statement block and the gateways take 31 to 38; this is
        ''' not the PaymentMethods numbering, where GoPay is 7 while PlatebniBranaGoPay here is 31.
        ''' </summary>
        <Description("Výpis platební karty")> PlatebniKarta = 30
        <Description("Výpis platební brány (GoPay)")> PlatebniBranaGoPay = 31
        <Description("Výpis platební brány (Payout)")> PlatebniBranaPayout = 32
        <Description("Výpis platební brány (Baselinker)")> PlatebniBranaBaselinker = 33
        <Description("Výpis platební brány (Przelewy24)")> PlatebniBranaPrzelewy24 = 34
        <Description("Výpis platební brány (Klarna)")> PlatebniBranaKlarna = 35
        <Description("Výpis platební brány (Stripe)")> PlatebniBranaStripe = 36
        <Description("Výpis platební brány (PayPal)")> PlatebniBranaPayPal = 37
        <Description("Výpis platební brány (KlarnaPayments)")> PlatebniBranaKlarnaPayments = 38
        <Description("Přecenění")> Preceneni = 88010
        <Description("Zálohová platba (zálohová faktura)")> ZalohovaPlatba = 99993
        <Description("Skonto (přecenění)")> Skonto = 100010
        <Description("Storno")> Storno = 100011
        <Description("Inkaso")> Inkaso = 100012
    End Enum
End Namespace
