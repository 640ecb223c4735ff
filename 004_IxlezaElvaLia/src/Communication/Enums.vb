Imports System.ComponentModel

Namespace Communication
    ''' <summary>
    ''' Values run consecutively from 0 to 24. Append new sources at the end so existing numbers
    ''' keep their meaning.
    ''' </summary>
    Public Enum MessageSource
        <Description("<neznámý stav>")> _NA = -1
        ''' <summary>
        ''' Test is 0, so a defaulted MessageSource reads as Test, not as _NA.
        ''' </summary>
        <Description("Testovací")> Test = 0
        <Description("Licence")> Licenses = 1
        <Description("Exportování gridu")> GridExport = 2
        <Description("Exportování TecDoc gridu")> TecDocGridExport = 3
        <Description("Karta partnera")> PartnerCard = 4
        <Description("Newsletter z adresáře")> PartnerListNewsletter = 5
        <Description("Seznam kontaktů")> ContactList = 6
        <Description("Chyba při objednávce přes EDI")> EDISendingOrderError = 7
        <Description("Cenové akce")> Promotions = 8
        <Description("Naplánovaná úloha")> TaskScheduller = 9
        <Description("Naplánovaná kontrola DIČ")> TaskSchedullerVATChecker = 10
        <Description("Naplánované odeslání objednávek")> TaskSchedullerOrderAutomater = 11
        <Description("Hlášení o chybě")> ErrorReport = 12
        <Description("Report z klientské zóny")> ProjectReport = 13
        <Description("Import v catalogových kartách")> CatalogCardImport = 14
        <Description("Tiskový report")> PrintReport = 15
        <Description("Naplánované odeslání nákl. listů")> TaskSchedullerSendingPackingList = 16
        <Description("Export hovorů")> CallRecordExport = 17
        <Description("Info o nové objednávce")> NewOrderInfo = 18
        <Description("Automatická realizace")> AutoFinisher = 19
        <Description("Export nákladových listů")> PackingLabelExport = 20
        <Description("Automatická sběrná fakturace")> AutoFinisherAggregated = 21
        <Description("Automatická expedice")> AutoRelease = 22
        <Description("Odeslání objednávky na eshopu")> EshopSendOrder = 23
        ''' <summary>
        ''' This is the last member; the next source takes 25.
        ''' </summary>
        <Description("Naplánované odeslání výsledků TSQL dotazu")> TaskSchedullerTSQLResult = 24
    End Enum

    ''' <summary>
    ''' BulkGate_SenderIDTypes - Seznam typů SenderID dle BulkGate API
    ''' </summary>
    Public Enum BulkGate_SenderIDTypes
        'SystemID (számok alapján választ szerinted feladó mezőt, ha feladó mező nincs megadva)
        gSystem = 1

        'Lekezelt rövid számok(csak ha a kommunikátor partner által van konfigurálva megfelelően, részletek: alattunk)
        gShort = 2

        'Szöveges feladó (engedélyezni és előre regisztrálni kell)
        gText = 3

        'Push notification ID
        gMobile = 4

        'GApp push értesítések esetén
        gPush = 5

        'Egyedi feladó (regisztrálni kell a BulkGate-nél)
        gOwn = 6

        'Alias egy telefonszámhoz
        gProfile = 7
    End Enum

End Namespace
