' Declares the document-side enums: document and item kinds, VAT rate kinds, payment and document
' states, VAT sources, rounding options and price types. Display text and listing data ride on
' Description, Display and Browsable attributes. Item kinds also carry ReceivedItem and IssuedItem
' markers. Many values are sparse codes, so numeric order says nothing about grouping or listing
' order.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Ixleza.ElvaLia.Culture

Namespace Documents
    ''' <summary>
    ''' Values are sparse and out of order; for example, Receipt is 6 while Invoice is 1. NA_ is -1
    ''' and no member is 0.
    ''' </summary>
    Public Enum DocumentType As Integer
        <Description("(není)")> NA_ = -1
        <Description("Faktura")> Invoice = 1
        <Description("Faktura (zálohová)")> ProformaInvoice = 14
        <Description("Faktura (za body)")> InvoiceForPoints = 16

        <Description("Zápočet")> Offsetting = 15551
        <Description("Paragon")> Receipt = 6
        <Description("Dobropis")> CreditNote = 8
        <Description("Dodací list (dodavatel)")> SupplierDeliveryNote = 15
        <Description("Smlouva")> Agreement = 15555
        <Description("Factoring")> Factoring = 15559
        <Description("Balík pohledávek")> ReceivablesPackage = 15561
        <Description("Bankovní poplatky")> BankCharges = 17711

        <Description("Interní doklad")> InternalDocument = 19901
    End Enum

    ''' <summary>
    ''' Sazba DPH
    ''' </summary>
    Public Enum VATRateTypes
        ''' <summary>
        ''' _notset is -1 and the rate kinds use large sparse codes, so 0 names no member.
        ''' </summary>
        _notset = -1
        Standard = 16028
        Reduced1st = 162211
        Reduced2nd = 162212
        Reduced3rd = 16029
        Zero = 15938
    End Enum

    ''' <summary>
    ''' Every active kind carries Description and IssuedItem; Sleva, KorekceCeny, Bonus and Rounding
    ''' lack ReceivedItem.
    ''' </summary>
    Public Enum DocumentItemType As Integer
        _NA = -1
        <Description("Zboží"), ReceivedItem(), IssuedItem()> Zbozi = 1
        <Description("Nezbožová položka - s kartou"), ReceivedItem(), IssuedItem()> Sluzba = 2
        <Description("Majetek"), ReceivedItem(), IssuedItem()> Majetek = 3
        <Description("Spotřeba"), ReceivedItem(), IssuedItem()> Spotreba = 4
        <Description("Materiál"), ReceivedItem(), IssuedItem()> Material = 5
        <Description("Nezbožová položka - text"), ReceivedItem(), IssuedItem()> Ostatni = 7
        <Description("Cenina"), ReceivedItem(), IssuedItem()> Cenina = 12
        ''' <summary>
        ''' The two Obsolete members carry neither Description nor the item markers, and their
        ''' values 10 and 9 sit out of order.
        ''' </summary>
        <Obsolete()> ASTZaloha_Prijem = 10
        <Obsolete()> ASTZaloha_Vydej = 9
        <Description("Zálohová platba"), ReceivedItem(), IssuedItem()> ZalohovaPlatba = 21
        <Description("Sleva (samostatně)"), IssuedItem()> Sleva = 15
        <Description("Korekce ceny (vydané doklady)"), IssuedItem()> KorekceCeny = 500
        <Description("Korekce"), ReceivedItem(), IssuedItem()> Korekce = 999
        <Description("Bonus"), IssuedItem()> Bonus = 600
        <Description("Zaokrouhlení"), IssuedItem()> Rounding = 900
    End Enum

    ''' <summary>
    ''' Stav platby
    ''' </summary>
    Public Enum PaymentStates
        <Description("Uhrazeno")> Paid = 1
        <Description("Částečně uhrazeno")> Partially = 2
        <Description("Neuhrazeno")> Unpaid = 3
    End Enum

    ''' <summary>
    ''' Zdroj sazby DPH
    ''' </summary>
    Public Enum VATSources
        ''' <summary>
        ''' Implicit values run 0 to 3, so ByItems is the default VAT source.
        ''' </summary>
        <Description("Výpočet DPH z položek dokladu")> ByItems
        <Description("Výpočet DPH z rozpisu DPH")> ByVATList
        <Description("DPH u nefiskálního dokladu z částky bez DPH, u fiskálního z částky včetně DPH")> InvoiceByNettoAndSimpleInvoiceByBrutto
        <Description("Výpočet DPH z částky včetně DPH")> ByBrutto
    End Enum

    ''' <summary>
    ''' Stav dokladu
    ''' </summary>
    ''' <remarks>Stav - aktivní, stornovaný</remarks>
    Public Enum DocumentStatus
        ''' <summary>
        ''' Unknown is -1, so Active gets 0 by implicit numbering and is the default; Cancelled is
        ''' 1.
        ''' </summary>
        <Description("(nenznámý)")> Unknown = -1
        <Description("Aktivní")> Active
        <Description("Stornovaný")> Cancelled
    End Enum

    ''' <summary>
    ''' Zaokrouhlení musí zůstat v enumu pro Binding v XTRAReportech
    ''' </summary>
    Public Enum RoundStyle As Int16
        ''' <summary>
        ''' Listing order comes from Display Order, not from the value. Orders run -1 to 8, while
        ''' the values are -1, 0, -1000, -100, 7, 1, 3, 4, 5, 6, so sorting by value would put
        ''' Na_0001 first and Na_005 last. Int16 limits new values to -32768..32767. _NA is hidden
        ''' from browsing.
        ''' </summary>
        <Display(Name:="Nenastaveno", Order:=-1), Description("N/A"), Browsable(False)> _NA = -1
        <Display(Name:="Nezaokrouhlit", Order:=0), Description("(vypnuto)")> Nezaokrouhlovat = 0
        <Display(Name:="0.001", Order:=1), Description("na 0.001")> Na_0001 = -1000
        <Display(Name:="0.01", Order:=2), Description("na 0.01")> Na_001 = -100
        <Display(Name:="0.05", Order:=3), Description("na 0.05")> Na_005 = 7
        <Display(Name:="0.1", Order:=4), Description("na 0.1")> Na_01 = 1
        <Display(Name:="1", Order:=5), Description("na 1")> Na_1 = 3
        <Display(Name:="10", Order:=6), Description("na 10")> Na_10 = 4
        <Display(Name:="100", Order:=7), Description("na 100")> Na_100 = 5
        <Display(Name:="1000", Order:=8), Description("na 1000")> Na_1000 = 6
    End Enum

    Public Enum RoundType
        ''' <summary>
        ''' Uses the same hidden _NA at -1 as RoundStyle; Up, Down and Math are 1 to 3, with Order
        ''' equal to their value.
        ''' </summary>
        <Display(Name:="Nenastaveno", Order:=-1), Description("N/A"), Browsable(False)> _NA = -1
        <Display(Name:="Nahoru", Order:=1), Description("Nahoru")> Up = 1
        <Display(Name:="Dolů", Order:=2), Description("Dolů")> Down = 2
        <Display(Name:="Matematicky", Order:=3), Description("Matematicky")> Math = 3
    End Enum

    ''' <summary>
    ''' Typ ceny
    ''' </summary>
    Public Enum TypCeny
        ''' <summary>
        ''' The first three are implicit 0 to 2; VcetneDPH is 0 and the default.
        ''' </summary>
        <Description("Včetně DPH")> VcetneDPH
        <Description("Bez DPH")> BezDPH
        <Description("Přenos DPH")> PrenosDPH
        ''' <summary>
        ''' Explicit values 3 to 6 continue the implicit run, so TypCeny has no gaps from 0 to 6.
        ''' </summary>
        <Description("Vyladit cenu po výrobcích")> VyladitCenuPoVyrobkach = 3
        <Description("Vyladit cenu po položkách")> VyladitCenuPoPolozkach = 4
        <Description("Vyladit cenu ne po položkách")> VyladitCenuNePoPolozkach = 5
        <Description("Ceny pendrek")> Ceny_Pendrek = 6
    End Enum
End Namespace
