Namespace Config

''' <summary>
''' A setting is stored and looked up by its number, not its name. Changing a member's value cuts it
''' off from every value already saved under the old number. The underlying type must stay Long,
''' because the largest codes here, such as 91190900015, are far above Integer's 2,147,483,647.
''' Declaration order means nothing and does not follow numeric order: the 610000000 codes come
''' after 921000103, for example. Check a new number against the whole list, not just the members
''' next to it, because VB compiles two members with the same value without complaint.
''' </summary>
Public Enum SettingsCodes As Long

    '-------------------------------------------
    ' Configuration settings - unlocked
    '-------------------------------------------
    ''' <summary>
    ''' Base maturity of sale if wire transfer - number of days
    ''' </summary>
    BaseMaturityWireTransfer = 5

    ''' <summary>
    ''' Default currency
    ''' </summary>
    CurrencyDefault = 8

    ''' <summary>
    ''' Save debts / invoices to invoice documents
    ''' </summary>
    SaveDebtsToInvoice = 28

    ''' <summary>
    ''' Save bonus points to invoice documents
    ''' </summary>
    SaveBonusPointsToInvoice = 29

    ''' <summary>
    ''' Set new group reference price (Skupina.ReferencniCena) by this rule:
    ''' 0 - if net price is changed, new price is recalculated automatically by fixed gross price
    ''' 1 - if gross price is changed, new price is recalculated automatically by fixed net price
    ''' </summary>
    PravidloReferencniCenySkupiny = 105

    ''' <summary>
    ''' Obchodni podminky - text v eshopu
    ''' </summary>
    Eshop_ObchodniPodminky = 777

    ''' <summary>
    ''' Dodaci podminky - text v eshopu
    ''' </summary>
    Eshop_DodaciPodminky = 778

    ''' <summary>
    ''' Reklamacni rad - text v eshopu
    ''' </summary>
    Eshop_ReklamacniRad = 779

    ''' <summary>
    ''' Prihlasovaci podminky - text v eshopu
    ''' </summary>
    Eshop_PrihlasovaciPodminky = 780

    ''' <summary>
    ''' Set if paragon print should be allowed (0) or disallowed (1) depend on invoice status
    ''' </summary>
    DisableAccountPrint_Paragon = 910

    ''' <summary>
    ''' Set if faktura print should be allowed (0) or disallowed (1) depend on invoice status
    ''' </summary>
    DisableAccountPrint_Faktura = 911

    ''' <summary>
    ''' Set if dobropis print should be allowed (0) or disallowed (1) depend on invoice status
    ''' </summary>
    DisableAccountPrint_Dobropis = 912

    ''' <summary>
    ''' Set if proforma print should be allowed (0) or disallowed (1) depend on invoice status
    ''' </summary>
    DisableAccountPrint_Proforma = 913

    ''' <summary>
    ''' Allow expanding marks in eshop (0 = No, 1 = Yes)
    ''' </summary>
    Eshop_ExpandMarks = 996

    ''' <summary>
    ''' Audacon licence name
    ''' </summary>
    AudaconLicence = 1100
    ''' <summary>
    ''' Audacon demo licence text
    ''' </summary>
    AudaconDemoText = 1101

    AutoOriginDelete = 22001
    Statistics_Special_ProdejePL = 70001

    ''' <summary>
    ''' Jestli při vytváření nové skladové karty na Výdeji měnit cenu u existující skladové polozky.
    ''' </summary>
    UpdateProductPriceByDeliveryNote = 100129

    ''' <summary>
    ''' Maximální povolený interval / procentuální rozdil v doporučených cenách při propočítávání / skupinových akcích
    ''' </summary>
    MarginVerifyPercent = 100272

    CorrectionPaymentConfimationType = 100771

    ''' <summary>
    ''' Set if positions should be visible in realization table (0 - visible, 1 - hidden)
    ''' </summary>
    Realization_ShowPositionsInRealizationGrid = 110097

    ''' <summary>
    ''' Set if custom orders should be used for eshop orders only (1) or also in manual mode (0)
    ''' </summary>
    Realization_CustomOrdersOnlyForEshopOrders = 110098

    ''' <summary>
    ''' Set if customer name should be visible in realization table (0 - visible, 1 - hidden)
    ''' </summary>
    Realization_ShowCustomerNameInRealizationGrid = 110099

    ''' <summary>
    ''' Set if customer address should be visible in realization table (0 - visible, 1 - hidden)
    ''' </summary>
    Realization_ShowCustomerAddressInRealizationGrid = 110100

    ''' <summary>
    ''' Set if recipient name should be visible in realization table (0 - visible, 1 - hidden)
    ''' </summary>
    Realization_ShowRecipientNameInRealizationGrid = 110101

    ''' <summary>
    ''' Set if recipient address should be visible in realization table (0 - visible, 1 - hidden)
    ''' </summary>
    Realization_ShowRecipientAddressInRealizationGrid = 110102

    ''' <summary>
    ''' Set if customer notification status should be visible in realization table (0 - visible, 1 - hidden)
    ''' </summary>
    Realization_ShowCustomerNotificationStatusGrid = 110103

    ''' <summary>
    ''' Prava uzivatelu k synchronizaci vyplnenych zpetnych listu - master
    ''' </summary>
    Eshop_ZpetneListy_Rights = 200400

    ''' <summary>
    ''' Prava uzivatelu k synchronizaci vyplnenych zpetnych listu - global
    ''' </summary>
    Eshop_ZpetneListy_Rights_Global = 200401

    ''' <summary>
    ''' Košík - kód async box položky "Vložit nějakou položku"
    ''' </summary>
    Eshop_Basket_ShowAddItem = 500001

    ''' <summary>
    ''' Košík - kód async box položky "Importovat více položek"
    ''' </summary>
    Eshop_Basket_ShowImportItems = 500002

    ''' <summary>
    ''' Objednávka - kód async boxu výběr typu objednávky
    ''' </summary>
    Eshop_Order_ShowOrderType = 500101

    ''' <summary>
    ''' Objednávka - kód async boxu nedostupných položek
    ''' </summary>
    Eshop_Order_ShowNotOnStock = 500102

    ''' <summary>
    ''' Objednávka - kód async boxu výběru Stock
    ''' </summary>
    Eshop_Order_ShowStock = 500103

    ''' <summary>
    ''' Objednávka - kód async boxu výběru Delivery
    ''' </summary>
    Eshop_Order_ShowDelivery = 500104

    ''' <summary>
    ''' Kód CallBack funkce, která se spustí po načtení každého asyncboxu na frontu
    ''' </summary>
    Eshop_Display_BoxCallback = 500201

    ''' <summary>
    ''' The Intrastat input codes run from 1990250 to 1990256. The output codes keep the same last
    ''' three digits with 1000 added, so 1990250 pairs with 1991250 and 1990256 with 1991256.
    ''' </summary>
    Intrastat_DeliveryTermsInput = 1990250
    Intrastat_StatSymbolInput = 1990251
    Intrastat_TransportInput = 1990252
    Intrastat_TransactionInput = 1990253
    Intrastat_DeliveryTermsInputCorrection = 1990254
    Intrastat_TransportInputCorrection = 1990255
    Intrastat_TransactionInputCorrection = 1990256

    ''' <summary>
    ''' Each output code is its input counterpart plus 1000. For example, 1991253 − 1000 = 1990253
    ''' is TransactionInput.
    ''' </summary>
    Intrastat_DeliveryTermsOutput = 1991250
    Intrastat_StatSymbolOutput = 1991251
    Intrastat_TransportOutput = 1991252
    Intrastat_TransactionOutput = 1991253
    Intrastat_DeliveryTermsOutputCorrection = 1991254
    Intrastat_TransportOutputCorrection = 1991255
    Intrastat_TransactionOutputCorrection = 1991256

    ''' <summary>
    ''' These two sit in a third run at 1992250. Their names carry no Input or Output part, so they
    ''' have no counterpart in the runs above.
    ''' </summary>
    Intrastat_ExRateFromDocument = 1992250
    Intrastat_Language = 1992251

    '-------------------------------------------
    ' WMSHoneywellDolphin60s BarCodes
    '-------------------------------------------
    WMSHoneywellDolphin60sCodabarEnabled = 2010001
    ''' <summary>
    ''' The Honeywell codes run from 2010001 to 2010053 with no gaps, one consecutive run per
    ''' symbology. A new option for an existing symbology cannot sit next to its siblings without
    ''' renumbering stored codes. The 47 numbers from 2010054 to 2010100 are unused before the Zebra
    ''' block starts.
    ''' </summary>
    WMSHoneywellDolphin60sCodabarConcatEnable = 2010002
    WMSHoneywellDolphin60sCodabarCheckCharacter = 2010003
    WMSHoneywellDolphin60sCodabarIncludeStartStopCharacter = 2010004
    WMSHoneywellDolphin60sCodabarMinimumLenght = 2010005
    WMSHoneywellDolphin60sCodabarMaximumLenght = 2010006

    WMSHoneywellDolphin60sCode11Enabled = 2010007
    WMSHoneywellDolphin60sCode11CheckCharacter = 2010008
    WMSHoneywellDolphin60sCode11MinimumLenght = 2010009
    WMSHoneywellDolphin60sCode11MaximumLenght = 2010010

    WMSHoneywellDolphin60sCode39Enabled = 2010011
    WMSHoneywellDolphin60sCode39FullASCI = 2010012
    WMSHoneywellDolphin60sCode39CheckCharacter = 2010013
    WMSHoneywellDolphin60sCode39IncludeStartStopCharacter = 2010014
    WMSHoneywellDolphin60sCode39MinimumLenght = 2010015
    WMSHoneywellDolphin60sCode39MaximumLenght = 2010016

    WMSHoneywellDolphin60sCode93Enabled = 2010017
    WMSHoneywellDolphin60sCode93MinimumLenght = 2010018
    WMSHoneywellDolphin60sCode93MaximumLenght = 2010019

    WMSHoneywellDolphin60sCode128Enabled = 2010020
    WMSHoneywellDolphin60sCode128MinimumLenght = 2010021
    WMSHoneywellDolphin60sCode128MaximumLenght = 2010022

    WMSHoneywellDolphin60sEAN8Enabled = 2010023
    WMSHoneywellDolphin60sEAN8TwoDigitAddenda = 2010024
    WMSHoneywellDolphin60sEAN8FiveDigitAddenda = 2010025
    WMSHoneywellDolphin60sEAN8AddendaRequired = 2010026
    WMSHoneywellDolphin60sEAN8IncludeAddendaSeparator = 2010027
    WMSHoneywellDolphin60sEAN8SendCheckCharacter = 2010028

    WMSHoneywellDolphin60sEAN13Enabled = 2010029
    WMSHoneywellDolphin60sEAN13TwoDigitAddenda = 2010030
    WMSHoneywellDolphin60sEAN13FiveDigitAddenda = 2010031
    WMSHoneywellDolphin60sEAN13AddendaRequired = 2010032
    WMSHoneywellDolphin60sEAN13IncludeAddendaSeparator = 2010033
    WMSHoneywellDolphin60sEAN13SendCheckCharacter = 2010034

    WMSHoneywellDolphin60sInterLeaved2of5Enabled = 2010035
    WMSHoneywellDolphin60sInterLeaved2of5CheckCharacter = 2010036
    WMSHoneywellDolphin60sInterLeaved2of5MinimumLenght = 2010037
    WMSHoneywellDolphin60sInterLeaved2of5MaximumLenght = 2010038

    WMSHoneywellDolphin60sUPCAEnabled = 2010039
    WMSHoneywellDolphin60sUPCATwoDigitAddenda = 2010040
    WMSHoneywellDolphin60sUPCAFiveDigitAddenda = 2010041
    WMSHoneywellDolphin60sUPCAAddendaRequired = 2010042
    WMSHoneywellDolphin60sUPCAIncludeAddendaSeparator = 2010043
    WMSHoneywellDolphin60sUPCASendCheckCharacter = 2010044
    WMSHoneywellDolphin60sUPCASendNumSys = 2010045

    WMSHoneywellDolphin60sUPCEEnabled = 2010046
    WMSHoneywellDolphin60sUPCETwoDigitAddenda = 2010047
    WMSHoneywellDolphin60sUPCEFiveDigitAddenda = 2010048
    WMSHoneywellDolphin60sUPCEAddendaRequired = 2010049
    WMSHoneywellDolphin60sUPCEIncludeAddendaSeparator = 2010050
    WMSHoneywellDolphin60sUPCESendCheckCharacter = 2010051
    WMSHoneywellDolphin60sUPCEExtendedUPCE = 2010052
    WMSHoneywellDolphin60sUPCESendNumSys = 2010053

    '-------------------------------------------
    'WMSZebraTC25
    '-------------------------------------------

    WMSZebraTC25UPCE0Enabled = 2010101
    ''' <summary>
    ''' The Zebra codes run from 2010101 to 2010211 with no gaps, grouped by symbology the same way.
    ''' A new option for an existing symbology has to go at the end of the block.
    ''' </summary>
    WMSZebraTC25UPCE0ReportCheckDigit = 2010102
    WMSZebraTC25UPCE0Preamble = 2010103

    WMSZebraTC25UPCE1Enabled = 2010104
    WMSZebraTC25UPCE1ReportCheckDigit = 2010105
    WMSZebraTC25UPCE1Preamble = 2010106

    WMSZebraTC25UPCAEnabled = 2010107
    WMSZebraTC25UPCAReportCheckDigit = 2010108
    WMSZebraTC25UPCAPreamble = 2010109

    WMSZebraTC25MSIEnabled = 2010110
    WMSZebraTC25MSILength1 = 2010111
    WMSZebraTC25MSILength2 = 2010112
    WMSZebraTC25MSIRedundancy = 2010113
    WMSZebraTC25MSICheckDigit = 2010114
    WMSZebraTC25MSICheckDigitScheme = 2010115
    WMSZebraTC25MSIReportCheckDigit = 2010116

    WMSZebraTC25EAN8Enabled = 2010117

    WMSZebraTC25EAN13Enabled = 2010118
    WMSZebraTC25EAN13ReportCheckDigit = 2010119

    WMSZebraTC25CodabarEnabled = 2010120
    WMSZebraTC25CodabarLength1 = 2010121
    WMSZebraTC25CodabarLength2 = 2010122
    WMSZebraTC25CodabarRedundancy = 2010123
    WMSZebraTC25CodabarClsiEditing = 2010124
    WMSZebraTC25CodabarNotisEditing = 2010125

    WMSZebraTC25Code39Enabled = 2010126
    WMSZebraTC25Code39Length1 = 2010127
    WMSZebraTC25Code39Length2 = 2010128
    WMSZebraTC25Code39VerifyCheckDigit = 2010129
    WMSZebraTC25Code39ReportCheckDigit = 2010130
    WMSZebraTC25Code39FullASCII = 2010131
    WMSZebraTC25Code39Redundancy = 2010132
    WMSZebraTC25Code39ReportCode32Prefix = 2010133
    WMSZebraTC25Code39SecurityLevel = 2010134

    WMSZebraTC25Discrete2of5Enabled = 2010135
    WMSZebraTC25Discrete2of5Length1 = 2010136
    WMSZebraTC25Discrete2of5Length2 = 2010137
    WMSZebraTC25Discrete2of5Redundancy = 2010138

    WMSZebraTC25Interleaved2of5Enabled = 2010139
    WMSZebraTC25Interleaved2of5Length1 = 2010140
    WMSZebraTC25Interleaved2of5Length2 = 2010141
    WMSZebraTC25Interleaved2of5Redundancy = 2010142
    WMSZebraTC25Interleaved2of5CheckDigit = 2010143
    WMSZebraTC25Interleaved2of5ReportCheckDigit = 2010144

    WMSZebraTC25Code11Enabled = 2010145
    WMSZebraTC25Code11Length1 = 2010146
    WMSZebraTC25Code11Length2 = 2010147
    WMSZebraTC25Code11Redundancy = 2010148
    WMSZebraTC25Code11VerifyCheckDigit = 2010149
    WMSZebraTC25Code11ReportCheckDigit = 2010150

    WMSZebraTC25Code93Enabled = 2010151
    WMSZebraTC25Code93Length1 = 2010152
    WMSZebraTC25Code93Length2 = 2010153
    WMSZebraTC25Code93Redundancy = 2010154

    WMSZebraTC25Code128Enabled = 2010155
    WMSZebraTC25Code128Length1 = 2010156
    WMSZebraTC25Code128Length2 = 2010157
    WMSZebraTC25Code128Redundancy = 2010158
    WMSZebraTC25Code128EnableEAN128 = 2010159
    WMSZebraTC25Code128EnableISBT128 = 2010160
    WMSZebraTC25Code128EnablePlainCode128 = 2010161
    WMSZebraTC25Code128ISBT128ConcatMode = 2010162
    WMSZebraTC25Code128CheckISBTTable = 2010163
    WMSZebraTC25Code128SecurityLevel = 2010164

    WMSZebraTC25PDF417Enabled = 2010165

    WMSZebraTC25Trioptic39Enabled = 2010166
    WMSZebraTC25Trioptic39Redundancy = 2010167

    WMSZebraTC25MicroPDFEnabled = 2010168

    WMSZebraTC25MacroPDFEnabled = 2010169

    WMSZebraTC25MaxicodeEnabled = 2010170

    WMSZebraTC25DatamatrixEnabled = 2010171

    WMSZebraTC25QRCodeEnabled = 2010172

    WMSZebraTC25MacromicroPDFEnabled = 2010173

    WMSZebraTC25GS1DatabarEnabled = 2010174

    WMSZebraTC25GS1DatabarLimitedEnabled = 2010175

    WMSZebraTC25GS1DatabarExpandedEnabled = 2010176

    WMSZebraTC25CompositeABEnabled = 2010177
    WMSZebraTC25CompositeABUCCLinkMode = 2010178
    WMSZebraTC25CompositeABMultiPacketMode = 2010179

    WMSZebraTC25WebcodeEnabled = 2010180
    WMSZebraTC25WebcodeWebcodeSubType = 2010181

    WMSZebraTC25CompositeCEnabled = 2010182
    WMSZebraTC25CompositeCMultiPacketMode = 2010183

    WMSZebraTC25TLC39Enabled = 2010184

    WMSZebraTC25USPostnetEnabled = 2010185
    WMSZebraTC25USPostnetReportCheckDigit = 2010186

    WMSZebraTC25USPlanetEnabled = 2010187
    WMSZebraTC25USPlanetReportCheckDigit = 2010188

    WMSZebraTC25UKPostalEnabled = 2010189
    WMSZebraTC25UKPostalReportCheckDigit = 2010190

    WMSZebraTC25JapanesePostalEnabled = 2010191

    WMSZebraTC25AustralianPostalEnabled = 2010192

    WMSZebraTC25CanadianPostalEnabled = 2010193

    WMSZebraTC25DutchPostalEnabled = 2010194

    WMSZebraTC25Chinese2of5Enabled = 2010195

    WMSZebraTC25AztecEnabled = 2010196

    WMSZebraTC25MicroQREnabled = 2010197

    WMSZebraTC25Korean3of5Enabled = 2010198
    WMSZebraTC25Korean3of5Length1 = 2010199
    WMSZebraTC25Korean3of5Length2 = 2010200
    WMSZebraTC25Korean3of5Redundancy = 2010201

    WMSZebraTC25US4stateEnabled = 2010202

    WMSZebraTC25US4stateFICSEnabled = 2010203

    WMSZebraTC25Matrix2of5Enabled = 2010204
    WMSZebraTC25Matrix2of5Length1 = 2010205
    WMSZebraTC25Matrix2of5Length2 = 2010206
    WMSZebraTC25Matrix2of5Redundancy = 2010207
    WMSZebraTC25Matrix2of5ReportCheckDigit = 2010208
    WMSZebraTC25Matrix2of5VerifyCheckDigit = 2010209

    WMSZebraTC25HANXINEnabled = 2010210
    ''' <summary>
    ''' 2010211 is the last Zebra code. The numbers from 2010212 up to just below 2020001, where the
    ''' WMS config codes start, are unused.
    ''' </summary>
    WMSZebraTC25HANXINHANXINInverse = 2010211

    '-------------------------------------------
    ' WMS Config
    '-------------------------------------------
    WMSReceiveDeliveredOnly = 2020001
    ''' <summary>
    ''' The WMS config codes run consecutively from 2020001 to 2020004.
    ''' </summary>
    WMSDoNotShowLocationSelectionInBasket = 2020002
    WMSDoNotShowLocationSelectionInTransfer = 2020003
    WMSArchivedLocationsToleranceInDays = 2020004

    '-------------------------------------------
    ' Warehouse config
    '-------------------------------------------
    WarehouseModule_WarehouseCardProductLabel = 2030001

    '-------------------------------------------
    ' AutoFinisher configuration settings
    '-------------------------------------------
    AutoFinisherCreditOverloadBehavior = 2200351
    ''' <summary>
    ''' The AutoFinisher codes run consecutively from 2200351 to 2200355.
    ''' </summary>
    AutoFinisherCashDocOverloadBehavior = 2200352
    AutoFinisherCashInvoiceOverloadBehavior = 2200353
    AutoFinisherAllowIssueOnCashPayment = 2200354
    AutoFinisherCorrectionItemsBehavior = 2200355

    '-------------------------------------------
    ' Config modul Sklad
    '-------------------------------------------
    ''' <summary>
    ''' Vycet povolenych skladu pro EDI u zakaznika
    ''' </summary>
    WarehouseModule_AllowedStocksForEDI = 2220001

    '-------------------------------------------
    ' Realization and Release
    '-------------------------------------------
    ''' <summary>
    ''' Zakazat vytvareni mezivydejky
    ''' </summary>
    Realization_DisableIntermediateExpedition = 2491101

    ''' <summary>
    ''' Zakázat realizaci pro partnera, který má už dnes zarealizovaný doklad
    ''' </summary>
    Realization_DisableRealizationForPartnerWhoAlreadyHasDocumentToday = 2491102
    ''' <summary>
    ''' Povolit vyskladnění objednávek z jiných poboček.
    ''' </summary>
    Release_EnableReleaseOfOrdersFromOtherBranches = 2491103
    ''' <summary>
    ''' Vyskladňovat celé objednávky pouze pokud jsou všechny položky připraveny
    ''' </summary>
    Release_EntireOnlyOrdersReleaseOnlyWhenAllItemsArePrepared = 2491104
    ''' <summary>
    ''' Za datum dodání při realizaci automaticky vždy naskočí aktuální datum.
    ''' </summary>
    CurrentDayAsDateOfSupply = 2491105

    ''' <summary>
    ''' Vyskladňovat čekající objednávky, pokud je připravena alespoň jedna nečekající objednávka.
    ''' </summary>
    Release_WaitingOrdersReleaseWhenPreparedAtLeastOneNotWaitingOrder = 2491106

    ''' <summary>
    ''' Nová skupina vyskladnění - jenom celé objednávky
    ''' </summary>
    Release_NewOrderSetEntireOnly = 2491107

    ''' <summary>
    ''' Povolit vystavení dobropisu
    ''' </summary>
    AllowCreateNegativInvoice = 2491109

    ''' <summary>
    ''' Povolit vystavení dobropisového paragonu
    ''' </summary>
    AllowCreateNegativParagon = 2491111

    ''' <summary>
    ''' Zakazat vkládat zaporné polozky na fakturu
    ''' </summary>
    ForbidToAddNegativeItemIntoInvoice = 2491112
    ForbidToAddNegativeItemIntoSimpleInvoice = 2491114

    ''' <summary>
    ''' Zakázat vyskladnění objednávky, u které je vyplněna poznámka
    ''' </summary>
    Release_DisableReleasingOrderWithNote = 2491115

    ''' <summary>
    ''' Zakázat realizaci, pokud má partner nespárovanou zálohovou fakturu
    ''' </summary>
    Realization_DisableRealizationForPartnerWhoHasUnpairedAdvanceInvoice = 2491116

    ''' <summary>
    ''' při exportu objednávek nerušit položky
    ''' </summary>
    ExportOrdersNotCancellingItems = 2491117

    ''' <summary>
    ''' Variabilní symbol z čísla objednávky
    ''' </summary>
    Realization_VSFromOrderNumber = 2491118

    ''' <summary>
    ''' Vytvořit proformu pro objednávky placené předem
    ''' </summary>
    CreateProformaInvoiceForOrdersPaidInAdvance = 2491120

    ''' <summary>
    ''' Položky přidávat nebo nepřidávat do proformy
    ''' </summary>
    AddOrderItemsIntoProformaInvoice = 2491121

    ''' <summary>
    ''' Seskupit položky v proformě podle sazby DPH
    ''' </summary>
    GroupOrderItemsIntoProformaInvoiceByVATRate = 2491122

    ''' <summary>
    ''' Vytvořit platební proformu pro objednávky placené předem
    ''' </summary>
    CreatePaymentProformaInvoiceForOrdersPaidInAdvance = 2491123

    ''' <summary>
    ''' Při vyskladnění přeskakovat objednávky, které mají neaktivní provozovnu transportu.
    ''' </summary>
    Release_SkipOrdersWithNotActiveTransportBranch = 2491201
    ''' <summary>
    ''' Při realizaci přeskakovat objednávky, které mají neaktivní provozovnu transportu.
    ''' </summary>
    Realization_SkipOrdersWithNotActiveTransportBranch = 2491202
    '-------------------------------------------
    ' Packing Label
    '-------------------------------------------
    PackingLabelSenderInfoBySystemBranch = 2600001
    PackingLabel_NumberOfDaysBackForPackingLabelsIntoManifest = 2600002

    '-------------------------------------------
    ' Default payment method
    '-------------------------------------------
    ''' <summary>
    ''' Výchozí typ platby hotově
    ''' </summary>
    DefaultPaymentMethodCashOnly = 7001001
    ''' <summary>
    ''' Výchozí typ platby prevodem 
    ''' </summary>
    DefaultPaymentMethodWireTransfer = 7001002

    MaxAgeOfDeliveryNotesInDaysWithExpiredItems = 7001011
    DaysBeforeExpiration = 7001012

    ObdobiKurzu = 19900119

    DynamicRateType = 19900122

    ''' <summary>
    ''' Nastaveni pro eshop, ktere cislo zobrazit pro polozku
    ''' </summary>
    Eshop_CatalogItemNumberViewMode = 20000001

    Eshop_CatalogItemSupplierViewMode = 20000002

    ''' <summary>
    ''' Nastaveni pro eshop - alternativni text dodavatele - short
    ''' </summary>
    Eshop_CatalogItemSupplierAlternateTextShort = 20000003

    ''' <summary>
    ''' Nastaveni pro eshop - alternativni text dodavatele - long
    ''' </summary>
    Eshop_CatalogItemSupplierAlternateTextLong = 20000004

    Eshop_DefaultProvozovnaID = 20000006
    Eshop_DefaultBranchID = 20000007
    Eshop_DefaultStockID = 20000008

    Eshop_VisualStyle = 20000009

    Eshop_NumberOfItemsDetail = 20000010

    Eshop_Stocks_ShowStock1Status = 20000011
    Eshop_Stocks_ShowStock2Status = 20000012
    Eshop_Stocks_ShowStock3Status = 20000013

    Eshop_Stocks_IDStock1 = 20000014
    Eshop_Stocks_IDStock2 = 20000015
    Eshop_Stocks_IDStock3 = 20000016

    Eshop_UseTecDoc = 20000017
    Eshop_PageAfterLogin = 20000018

    Eshop_SMTP_Server = 20000019
    Eshop_SMTP_ServerPort = 20000020
    Eshop_SMTP_UseSMTPSSL = 20000021
    ''' <summary>
    ''' StartTLS uses 20000032, the number after Eshop_ShowGroupNumbersInElectroCatalog at 20000031,
    ''' even though it is declared among the SMTP codes at 20000019 to 20000024. A new code in this
    ''' run has to start at 20000033, not after 20000024.
    ''' </summary>
    Eshop_SMTP_StartTLS = 20000032
    Eshop_SMTP_ServerLogin = 20000022
    Eshop_SMTP_ServerPass = 20000023
    Eshop_SMTP_ServerMailFrom = 20000024

    Eshop_EmailSubject = 20000025
    Eshop_EmailText = 20000026

    ''' <summary>
    ''' Nazev eshopu
    ''' </summary>
    Eshop_Name = 20000027

    ''' <summary>
    ''' Povoleni volneho prihlasovani
    ''' </summary>
    Eshop_AllowFreeLogin = 20000028

    ''' <summary>
    ''' Zobrazovat v eshopu link k registraci nebo ne
    ''' </summary>
    Eshop_ShowRegistrationLink = 20000029

    ''' <summary>
    ''' Povoleni obnovy zapomenuteho hesla prostrednictvim eshopu
    ''' </summary>
    Eshop_AllowRestorePassword = 20000030

    ''' <summary>
    ''' Nastaveni zda se maji v katalogu zobrazovat cisla skupin
    ''' </summary>
    Eshop_ShowGroupNumbersInElectroCatalog = 20000031

    ''' <summary>
    ''' Nastaveni, pod jakou url adresou e-shop bezi
    ''' </summary>
    Eshop_Url = 20000101

    ''' <summary>
    ''' Klic aplikace Google
    ''' </summary>
    Google_APIkey = 30000331

    ''' <summary>
    ''' ID klienta Google
    ''' </summary>
    Google_ClientID = 30000332

    ''' <summary>
    ''' Kryptovaci klic Google
    ''' </summary>
    Google_CryptoKey = 30000333

    ''' <summary>
    ''' Klic aplikace Google - custom
    ''' </summary>
    Google_APIkey_Custom = 30000334

    ''' <summary>
    ''' ID klienta Google - custom
    ''' </summary>
    Google_ClientID_Custom = 30000335

    ''' <summary>
    ''' Kryptovaci klic Google - custom
    ''' </summary>
    Google_CryptoKey_Custom = 30000336

    ERP_API_UrlAddress = 40010001

    VATSource = 51129081
    MergeRoundingItemsAndRegularItemsInVATOverview = 51129082
    SplitRoundingByVATRates = 51129083

    ''' <summary>
    ''' 0 - standard (bin) system
    ''' 1 - alphabetical system
    ''' 2 - optimalized system
    ''' </summary>
    Warehouse_LocationSystem = 70000001

    ''' <summary>
    ''' 0 - when picking item (min issue), we will increase quantity of alternative location if is it available and backorder quantity wasn't changed 
    ''' 1 - when picking item, we will be show all locations where is item included - user can manually decide on increased quantity.
    ''' </summary>
    Warehouse_MinMaxPriority = 70000002

    Warehouse_PositionPattern = 70000003

    ''' <summary>
    ''' These codes run consecutively from 70010101 to 70010106. They are a separate range from the
    ''' Warehouse codes at 70000001 to 70000003 above.
    ''' </summary>
    Warehouse_LocationLevel = 70010101
    Warehouse_ReleaseLocationOrder = 70010102
    Warehouse_LocationTextTypeForSort = 70010103
    Warehouse_AlwaysUseReceivingPositions = 70010104
    Warehouse_AlwaysUsePickingPositions = 70010105
    Warehouse_UsePalletPositionsOnlyIfNecessary = 70010106

    PenaltyInvoicePercent = 80000001

    ViewAmountOnStockInEdi = 80000002

    Description = 80000003

    NotToIncreaseLockedProductEndPrice = 80000004

    WayOfAddingChainedItems = 80001001

    UpdateCustomerPriceOnDelivery = 109909129
    RequireRightForPriceChange = 109909131

    DynamicRate = 199001201

    ''' <summary>
    ''' Zobrazit v eshopu slevu zákazníka
    ''' </summary>
    Eshop_ViewDiscount = 200000290

    Mobile_Mobile_LicenseID = 330000001

    Logistic_LicenseID = 330000011

    Logistic_LicensePassword = 330000012

    Eshop_ViewOrders = 700100025
    Eshop_ViewInvoices = 700100026
    Eshop_ViewSellInfo = 700100027

    ''' <summary>
    ''' Zobrazit mechanické položky v eshopu?
    ''' </summary>
    Eshop_ViewMechanicalItemsDetail = 700100028

    Eshop_UseIPBlacklist = 700100031
    Eshop_AccountLock_Use = 700100032
    Eshop_AccountLock_PermanentLock = 700100033
    Eshop_AccountLock_NumberOfSearches = 700100034

    ''' <summary>
    ''' Zapnuti odesilani vysledku vyhledavani emailem
    ''' </summary>
    Eshop_ProviderEmailSend = 700100035

    Eshop_ProviderEmail = 700100036

    ''' <summary>
    ''' Zapnuti odesilani emailu podle pobocky
    ''' </summary>
    Eshop_ProviderEmailSendByBranch = 700100037

    ''' <summary>
    ''' Email, kam se budou slat neuspesne vysledky
    ''' </summary>
    Eshop_ProviderErrorEmail = 700100038

    ''' <summary>
    ''' Zobrazit aktuální body
    ''' </summary>
    Eshop_ViewBonusInfo = 700100050

    Eshop_ShowOrderPassword = 700100060

    Eshop_DefaultSearchType = 700100070
    Eshop_DefaultSearchTypeAll = 700100071

    Eshop_OrderConfirmTradingTerms = 700100072

    Eshop_OrderDeliveryAddressEnabled = 700100073
    Eshop_OrderNotAvailableItems = 700100074

    Eshop_ShowTecDocMarks = 700100075
    Eshop_ShowTecDocParams = 700100076

    Eshop_Stocks_ViewType = 700100077
    Eshop_Stocks_ControlType = 700100078
    Eshop_Stocks_ViewDistrubutionStocks = 700100079

    Eshop_ShowPriceWithVatPreffered = 700100080

    ''' <summary>
    ''' Defaultni nastaveni dopravy
    ''' </summary>
    Eshop_Delivery_Default = 700100100

    Eshop_CustomFooter_Adress = 700100101

    Eshop_InfoMessageAboutPriceInGridAndDetail = 700100200

    Eshop_Infolist_InvoicesHiddenCollumns = 700100250

    ''' <summary>
    ''' Ochrana minimální marže skupiny
    ''' </summary>
    OchranaMinimalniMarzeSkupiny = 999875602

    ''' <summary>
    ''' The ESHOP_ prefix is the same identifier prefix as Eshop_ because VB ignores case. A member
    ''' such as ESHOP_Name would collide with Eshop_Name.
    ''' </summary>
    ESHOP_UseCaptcha = 999875603
    ESHOP_V9Button = 999875604
    ESHOP_CustomStockTranslate = 999875605
    ESHOP_CustomHeaderStockTranslate = 999875606

    ''' <summary>
    ''' Jestli pouzivat laximo katalog nebo ne
    ''' </summary>
    Laximo_Auth = 999875607

    ''' <summary>
    ''' Login pro laximo api
    ''' </summary>
    Laximo_Login = 999875608

    ''' <summary>
    ''' Heslo pro laximo api
    ''' </summary>
    Laximo_Password = 999875609

    ''' <summary>
    ''' Nova adresa URL pro webovou sluzbu
    ''' </summary>
    Laximo_NewWsUrl = 999875610

    FrmNovecislo_User_OpenNewCard = 910012808
    FrmKarta_Oem_User_LastUsedName = 910012809

    '-------------------------------------------
    ' Split setting
    '-------------------------------------------
    ''' <summary>
    ''' Split Items  --- Rozdělovat položky 
    ''' </summary>
    Order_SplitItems = 920000001

    ''' <summary>
    ''' Split Items GCP only --- Rozdělovat položky jen ve skup. GCP
    ''' </summary>
    Order_SplitItemsGcpOnly = 920000002

    Basket_UseSellOff = 920000100

    ZpetneListy_PotlacitOdkup = 920000200

    '-------------------------------------------
    ' Logo custom - home page
    ' Additional button on right side under logo
    '------------------------------------------
    LogoAdditional1 = 920000300
    ''' <summary>
    ''' The tooltip and link codes sit at +1 and +2 from the button's own code: 920000300 gives
    ''' 920000301 and 920000302.
    ''' </summary>
    LogoAdditional1Tooltip = 920000301
    LogoAdditional1Link = 920000302

    '-------------------------------------------
    ' Logo custom - home page
    ' Additional button on right side under logo
    '------------------------------------------
    LogoAdditional2 = 920000310
    ''' <summary>
    ''' The second button repeats the first button's layout 10 higher, at 920000310 to 920000312.
    ''' </summary>
    LogoAdditional2Tooltip = 920000311
    LogoAdditional2Link = 920000312

    ''' <summary>
    ''' Default pobocka pro registraci uzivatele
    ''' </summary>
    Eshop_CustomerRegistration_DefaultBranch = 700100101

    ''' <summary>
    ''' Default sklad pro registraci uzivatele
    ''' </summary>
    Eshop_CustomerRegistration_DefaultWarehouse = 700100102

    ''' <summary>
    ''' Default pricelevel for registration of customers
    ''' </summary>
    Eshop_CustomerRegistration_DefaultPriceLevel = 700100103

    ''' <summary>
    ''' Branch for price level
    ''' </summary>
    EshopPriceLevelBranch = 700100104

    ''' <summary>
    ''' Automaticke doplneni emailu pro potvrzeni objednavky pri registraci
    ''' </summary>
    Eshop_AutomaticFillRegistrationOrderConfirmEmail = 700100105

    ''' <summary>
    ''' Zobrazovat poznamku v objednavce
    ''' </summary>
    Eshop_ShowNoteInOrder = 700100106

    ''' <summary>
    ''' Email pro potvrzeni objednavky
    ''' </summary>
    Eshop_EmailOrderConfirmation = 700100107

    Eshop_DefaultIdStredisko = 700100108

    Eshop_HideNoteInDeliveryNote = 700100109

    Eshop_ShowWorkshopSelectInOrder = 700100110

    Eshop_CustomMainWarehouseName = 700100111

    Eshop_Registration_DefaultGridItemList = 700500100

    Eshop_ViewReplacesInPartsTD = 700500101

    SklikConversionCodeBeforeOrder = 921000100

    SklikRetargetingID = 921000101
    ZboziConversionCode = 921000102
    SklikConversionCodeBeforeOrderv2 = 921000103

    ShowMOCInSmallCart = 610000000

    ''' <summary>
    ''' Skryti poznamky u objednavek ve frontendu
    ''' </summary>
    HideOrderNote = 610000001

    ''' <summary>
    ''' Skryt moznost zaplatit dodaci listy v eshopu
    ''' </summary>
    DisableDeliveryNoteAsPayment = 610000002

    ''' <summary>
    ''' ukazat stock
    ''' </summary>
    ShowOrderShowStock = 610000003

    ''' <summary>
    ''' ukazat delivery
    ''' </summary>
    ShowOrderShowDeliver = 610000004

    ''' <summary>
    ''' ukazat nedostupné položky
    ''' </summary>
    ShowOrderShowNotOnStock = 610000005

    ''' <summary>
    ''' script pro google tag manager
    ''' </summary>
    GoogleTagManagerScript = 610000010

    ''' <summary>
    ''' tag remarketingu v googlu
    ''' </summary>
    GoogleRemarketingScript = 610000020

    ''' <summary>
    ''' tag googlu analytics
    ''' </summary>
    GoogleAnalyticsScript = 610000025

    ''' <summary>
    ''' Konverzni skript
    ''' </summary>
    GoogleConversionScript = 610000026

    ''' <summary>
    ''' Vynutit Potvrzení obchodních podmínek při odeslání objednávky
    ''' </summary>
    EnforceOrderConfirmTradingTerms = 610000030

    ''' <summary>
    ''' XML feed products "Heureka" configuration
    ''' </summary>
    XmlFeedProperties = 610000040

    ''' <summary>
    ''' XML feed obchody "Heureka"
    ''' </summary>
    XmlFeedEshops = 610000041

    ''' <summary>
    ''' Sitemap configuration
    ''' </summary>
    SitemapConfiguration = 610000042

    ''' <summary>
    ''' XML feed skupiny
    ''' </summary>
    XmlFeedGroups = 610000043

    IgnoreToleranceDaysLimitWhenInDebt = 610000100

    ''' <summary>
    '''Povinné vyplnění země u zákazníka
    ''' </summary>
    isCountryRequired = 610000105

    ''' <summary>
    '''Povinné vyplnění stavu fakturace dodacích listů
    ''' </summary>
    isDeliveryNotesInvoiceStatusRequired = 610000106

    ''' <summary>
    '''Skrytí odkazu pro potvrzení registrace v emailu
    ''' </summary>
    HideRegisterConfirmLinkInEmail = 610000110

    ''' <summary>
    '''Vlastní text emailu po registraci
    ''' </summary>
    CustomAfterRegistrationEmail = 610000115

    SuggestedItemBeforeAddingToCart = 610000120

    LockedInvoicesOnly = 610000130

    ''' <summary>
    ''' klíč pro parsování doručovacích údajů z poznámky
    ''' </summary>
    ParseDeliveryInfoInNote = 610000140

    ''' <summary>
    ''' Zobrazení textu GDPR v objednávce, na objednávkovém formuláři.
    ''' </summary>
    GDPRInOrder = 610000150

    ''' <summary>
    ''' Zobrazení textu GDPR v registraci, na registračním formuláři.
    ''' </summary>
    GDPRInRegistration = 610000151

    '-------------------------------------------
    ' RateDivide
    ' 0 - standardní kurz dle pravidla kde nedojde k delení
    ' 1 - provede dělení kursu ze slovníku
    '-------------------------------------------
    RateDivide = 1990100123

    ''' <summary>
    ''' 6009090001 is the first code in this list above 2,147,483,647. CInt or CType to Integer
    ''' throws OverflowException on it and on most codes after it, so read, store and pass the codes
    ''' as Long all the way through.
    ''' </summary>
    VATCalculationForeign = 6009090001

    ''' <summary>
    ''' Zda automaticky nejake ucetni polozky ci pohyby na zaklade dokladu vzniknout mohou
    ''' </summary>
    AutomaticAccountingEnabled = 6009090005

    ''' documents type for modelation country
    DocumentsCountryModel = 6009090015

    ''' <summary>
    ''' Zapnutí režimu split payment.
    ''' </summary>
    SplitPaymentActive = 6009090011

    SplitPaymentPriceCond = 6009090012

    CountryModelV2 = 6009090024

    CountryModel = 6009090025

    Eshop_PauseEshopOrderItems = 6009090026

    MicrosoftBINGClientID = 6009090031

    MicrosoftBINGClientSecret = 6009090032

    OverLimitText = 6009090040

    DefaultLanguage = 6009090120

    InfolistInvoicesHiddenCollumns = 6009090130
    HighlightOverdueInvoices = 6009090140
    ShowCustomLinks = 6009090150
    HideLaximoOENumbersToNonBussinesCustomers = 6009090155

    HideOrderConfirmEmail = 6009090160
    SendOrderConfirmEmail = 6009090165

    DisplayICInPersonalRegisterForm = 6009090170

    SentInOrder = 6009090180

    ShowAfterLoginGroupPopup = 6009090190

    HeurekaConversionKey = 6009090200

    CustomLaximoProductMessage = 6009090210

    AllowSubUserMarginManagement = 6009090220

    ShowSystemReplaces = 6009090230

    UnpackUniversalGroupTitleOnClick = 6009090240
    ShowProductsUnderUniCategories = 6009090250

    Eshop_HideFooterTecDocText = 6009090260
    Eshop_ShowDistributedStocksInDeliveryTimesPopup = 6009090270
    Eshop_HideReplacements = 6009090280
    Eshop_HideSuppliers = 6009090290
    Eshop_HideTecDocPanelInDirectSearch = 6009090300
    Eshop_BasketImportTypes = 6009090310
    ''' <summary>
    ''' From 6009090310 this run steps by 1 instead of by 10, so 6009090310 and 6009090311 are both
    ''' taken.
    ''' </summary>
    Eshop_HideBasketPDFExport = 6009090311
    Eshop_LiveChatScript = 6009090320
    Eshop_UseCentralStocks = 6009090330
    Eshop_CheckedTradingTerms = 6009090340
    Eshop_UseUniversalPartsRelatedGroup = 6009090350
    Eshop_DisplayCityAndStreetInBoxUser = 6009090360
    Eshop_ShowRegistrationCAPTCHA = 6009090370
    Eshop_EnableBlueStateForTomorowDeliveryTime = 6009090380
    Eshop_EnableShowTypePriceVat = 6009090390
    ''' <summary>
    ''' The codes from 6009090390 through 6009090404 are consecutive, so there is no unused number
    ''' left between them for a new code.
    ''' </summary>
    Eshop_DefaultShowTypePriceVat = 6009090391
    Eshop_EnableShowSettingPriceFilter = 6009090392
    Eshop_DefaultSettingPriceFilter = 6009090393
    Eshop_ShowDueDate = 6009090394
    Eshop_ShowUserInTitle = 6009090395
    Eshop_HideOtherStocksForCountry = 6009090396
    Eshop_CountItemForPageUserChange = 6009090397
    Eshop_CustomDeliveryTime = 6009090398
    Eshop_EnabledBetterApplOrders = 6009090399

    Eshop_Mode = 6009090400
    Eshop_IDReloader = 6009090401

    Eshop_TypeOfPriceInOrder = 6009090402
    Eshop_EnableTranslateOfStock = 6009090403

    ''' <summary>
    ''' 6009090404 is the highest ten-digit code in this run. The codes declared after it start at
    ''' 60090900049 and have eleven digits, so they form a separate range even though they begin
    ''' with the same digits.
    ''' </summary>
    ThankYouPageDescription = 6009090404

    ''' <summary>
    ''' format variabilniho symbolu na uctenkach
    ''' loc.date_month
    ''' loc.date_year
    ''' doc.series_number
    ''' doc.number
    ''' partner.ID
    ''' </summary>
    VariableSymbolOnReceipts = 60090900049

    ''' <summary>
    ''' druh variabilniho symbolu
    ''' false - použije se default
    ''' true - predefinuje se
    ''' </summary>
    VariableSymbolSingleMode = 60090900050

    ''' <summary>
    ''' bool jestli se ma zapocitat poplatek za placeni kartou do faktury
    ''' </summary>
    AddCreditCardFee = 60090900051

    ''' <summary>
    ''' Vyse poplatku za placeni kreditni kartou
    ''' </summary>
    CreditCardFeeAmount = 60090900052
    CreditCardFeeLimit = 60090900053

    ''' <summary>
    ''' Cislo sluzby pro pridani polozky s kreditni kartou do faktury
    ''' </summary>
    CreditCardAssignedService = 60090900054

    ''' <summary>
    ''' ANO / NE Účetní generování položek platby kartou
    ''' </summary>
    AccountingReportCardPayment = 60090900055

    ''' <summary>
    ''' Platební karty - faktury 
    ''' </summary>
    CardPaymentForInvoices = 60090900056

    ''' <summary>
    ''' Procento pro pocitani pripocteni
    ''' na polozku v dokladu
    ''' </summary>
    PercentAddIncomDocumnetsToItem = 60090900057

    ''' <summary>
    ''' Procento pro pocitani pripocteni
    ''' na polozku v karte produktu
    ''' </summary>
    PercentAddIncomDocumnetsToProduct = 60090900058

    ''' <summary>
    ''' Procento pro pocitani pripocteni
    ''' na polozku na sklade
    ''' </summary>
    PercentAddIncomDocumnetsToStock = 60090900059

    ''' <summary>
    ''' Zakázat částečné úhrady na fakturách v režimu jednoduché fakturace
    ''' </summary>
    DissallowPartialPaymentSimpleInvoice = 60090900060

#Region "Logistic"

    ''' <summary>
    ''' Vyhýbat se mýtným úsekům
    ''' </summary>
    TollsAvoid = 61190900002

    ''' <summary>
    ''' Vyhýbat se dálnicím
    ''' </summary>
    HighwayAvoid = 61190900003

    ''' <summary>
    ''' Vyhýbat se trajektům
    ''' </summary>
    FerriesAvoid = 61190900004

    ''' <summary>
    ''' predvolene nastaveni dalsich bodu
    ''' </summary>
    WaypointDefaultParameter = 61190900005

    ''' <summary>
    ''' Predvoleny cas odjezdu
    ''' </summary>
    DefaultTimeofDeparture = 61190900006

    ''' <summary>
    ''' Moznost menit poradi cilu trasy
    ''' </summary>
    PossibilityToMoveRoutePlanTargets = 61190900007

    ''' <summary>
    ''' Vzorec pro výpočet pro GetDestinationTimeMatrix
    ''' </summary>
    CalcTimeMode = 61190900011

    ''' <summary>
    ''' Režim výpočtu matice
    ''' </summary>
    CalcMatrixMode = 61190900012

    ''' <summary>
    ''' Zda sloučit body se stejnou polohou
    ''' </summary>
    ConsolidatePoints = 61190900013

    ''' <summary>
    ''' Pokud nelze nalezt body, umozni je presunout
    ''' </summary>
    PointsMoveAllowed = 61190900014

    ''' <summary>
    ''' Vzdalenost posunu v metrech
    ''' </summary>
    PointsMoveDistance = 61190900015

    ''' <summary>
    ''' Prumerna doba, ktera se pripocte k dobe presunu na začátku a na konci = load+unload
    ''' </summary>
    AverageDurationLoadingAndDischarge = 61190900016

    ''' <summary>
    ''' Prumerna doba, ktera se pripocte k dobe presunu na začátku = load
    ''' </summary>
    AverageDurationLoading = 61190900017

    ''' <summary>
    ''' Povolit ověřené firmy
    ''' </summary>
    EnabledCheckedCompany = 61190900018

    ''' <summary>
    ''' Povolit ověřené firmy Další krok
    ''' </summary>
    EnabledCheckedCompanyNextStep = 61190900019

    ''' <summary>
    ''' Povolit zobrazit ceny pro dílny
    ''' </summary>
    EnabledShowPricesForWorkshop = 61190900020

    ''' <summary>
    ''' Adresa ftp, na kterou se posílají fotky
    ''' </summary>
    IpFtpImageFolder = 61190900021

    ''' <summary>
    ''' Povolit chybné body
    ''' </summary>
    ErrorPointsAllowed = 61190900022

    ''' <summary>
    ''' Zdrojovy algoritmicky system
    ''' </summary>
    LogisticAlgorithmSource = 61190900023

    ''' <summary>
    ''' Defaultní typ dokladu, ze kterého se bude brát hodnota
    ''' </summary>
    LogisticDefaultTaxDocFrom = 61190900024

    ''' <summary>
    ''' Počet dní zpětně pro doklady
    ''' </summary>
    LogisticNumberOfDaysBackForTaxDocFrom = 61190900025

#End Region

#Region "EET"
#Region "EET_Setting"
    ''' <summary>
    ''' Mod ktery je nastaven v systemu na EET
    ''' </summary>
    EETMode = 71190900001

    ''' <summary>
    ''' Timeout EET
    ''' </summary>
    EETTimeout = 71190900002

    ''' <summary>
    ''' Pocet opakovani odeslani dotazu
    ''' </summary>
    EETRepeatCount = 71190900003

    ''' <summary>
    ''' Mají se řešit dobírky Ano ci Ne
    ''' </summary>
    EETCashOnDelivery = 71190900004

    ''' <summary>
    ''' Zapnutí modulu EET
    ''' </summary>
    EETAppActive = 71190900005

    ''' <summary>
    ''' Vyvojovy Mod
    ''' </summary>
    EETDebugMode = 71190900006

    ''' <summary>
    ''' Logovat udalosti
    ''' </summary>
    EETLogging = 71190900007
#End Region
#End Region

#Region "ATrust_Setting"
    ''' <summary>
    ''' Timeout a.trust
    ''' </summary>
    ATrustTimeout = 91190900001

    ''' <summary>
    ''' Pocet opakovani odeslani dotazu
    ''' </summary>
    ATrustRepeatCount = 91190900002

    ''' <summary>
    ''' Zapnutí modulu a.trust
    ''' </summary>
    ATrustActive = 91190900003

    ''' <summary>
    ''' Vyvojovy Mod
    ''' </summary>
    ATrustDebugMode = 91190900004

    ''' <summary>
    ''' Logovat udalosti
    ''' </summary>
    ATrustLogging = 91190900005

    ''' <summary>
    ''' Global Settings for company Active
    ''' </summary>
    ATrustGlobalSettingActive = 91190900006

    ''' <summary>
    ''' Global Settings Username a.trust
    ''' </summary>
    ATrustGlobalSettingUsername = 91190900007

    ''' <summary>
    ''' Global Settings Password a.trust
    ''' </summary>
    ATrustGlobalSettingPassword = 91190900008

    ''' <summary>
    ''' Global Settings ZDAID a.trust
    ''' </summary>
    ATrustGlobalSettingZDAID = 91190900009

    ''' <summary>
    ''' Global Settings CertHex a.trust
    ''' </summary>
    ATrustGlobalSettingCertHex = 91190900010

    ''' <summary>
    ''' Global Settings Cert Data a.trust
    ''' </summary>
    ATrustGlobalSettingCertData = 91190900011

    ''' <summary>
    ''' Global Settings IDVirtBox a.trust
    ''' </summary>
    ATrustGlobalSettingIDVirtBox = 91190900012

    ''' <summary>
    ''' ATrustGlobalSettingSingleVirtBox a.trust
    ''' </summary>
    ATrustGlobalSettingSingleVirtBox = 91190900013
    ''' <summary>
    ''' ATrustGlobalSettingCertSN a.trust
    ''' </summary>
    ATrustGlobalSettingCertSN = 91190900014

    ''' <summary>
    ''' Check Data a.trust
    ''' </summary>
    ATrustGlobalSettingCheckData = 91190900015
#End Region

    '-------------------------------------------
    ' LabelPrinter
    '-------------------------------------------
    LabelPrinter_ServiceURL = 76670700001
    LabelPrinter_ClientID = 76670700002
    LabelPrinter_ClientSecret = 76670700003
    LabelPrinter_Scope = 76670700004
    '------------------------------------------
    ' BaseLinker
    '------------------------------------------
    BaseLinker_ServiceURL = 77770700001
    BaseLinker_ApiToken = 77770700002
    BaseLinker_DefaultStatus = 77770700003
    BaseLinker_MarketplacePass = 77770700004
    ''' <summary>
    ''' VB identifiers ignore letter case, so Baselinker_ and BaseLinker_ are the same prefix to the
    ''' compiler. A new member whose name differs from an existing one only in case will not
    ''' compile.
    ''' </summary>
    Baselinker_MarketplaceLogging = 77770700005
    Baselinker_MarketplaceXMLFeedEshopID = 77770700006
    Baselinker_MarketplaceXMLFeedTypeID = 77770700007
    Baselinker_MarketplaceCustomSourceID = 77770700008
    '------------------------------------------
    ' Tyre24
    '------------------------------------------

    Tyre24_ServiceURL = 88880800001
    Tyre24_Username = 88880800002
    Tyre24_Password = 88880800003
    Tyre24_CountryCode = 88880800004
End Enum

End Namespace
