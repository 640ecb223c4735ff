' Declares the vocabulary of a notification template designer: subject kinds, marker kinds, input
' and insert modes, paired elements that bracket repeated order items, and marker IDs. MarkerIDs
' is the master list and carries the Czech Description labels. The five MarkerIDsFor… enums each
' take a subset under the same numbers, and together they cover every MarkerIDs value except _NA
' exactly once. Because the numbers match, an ID moves between master and subset by casting its
' integer, and its label is read through MarkerIDs.
Imports System.ComponentModel

Namespace Notifier.Designer

    ''' <summary>
    ''' Descriptions hold the Czech display names. The five named members match, by name, the five
    ''' MarkerIDsFor… enums below.
    ''' </summary>
    Public Enum SubjectTypes

        ''' <summary>
        ''' -1 marks no subject. No member is 0, so a default-initialised variable holds an unnamed
        ''' value.
        ''' </summary>
        <Description("N/A")> _NA = -1

        <Description("Středisko")> SystemBranch = 1
        <Description("Objednávka")> Order = 2
        <Description("Partner")> Partner = 3
        <Description("Doprava")> Transport = 4
        <Description("Položka objednávky")> OrderItem = 5

    End Enum

    Public Enum MarkerTypes

        _NA = -1

        Pattern = 1
        Variable = 2
        Constant = 3
        ''' <summary>
        ''' Shares its name with ConstructElementIDs below, which lists the begin and end elements.
        ''' </summary>
        ConstructElement = 4

    End Enum

    ''' <summary>
    ''' Splits plain from HTML input; insert modes 3 and 4 below work on HTML table rows.
    ''' </summary>
    Public Enum MarkerInputTypes

        _NA = -1

        Text = 1
        HTMLText = 2

    End Enum

    Public Enum MarkerInsertTypes

        _NA = -1

        ''' <summary>Automaticky na místě kurzoru.</summary>
        Directly = 1
        ''' <summary>Na clipboard.</summary>
        ToClipboard = 2

        ''' <summary>Před vybranou HTML tabulkou, pokud název začíná <tr>.</summary>
        BeforeHTMLTableRow = 3
        ''' <summary>Za vybranou HTML tabulkou, pokud název začíná <tr>.</summary>
        AfterHTMLTableRow = 4

    End Enum

    ''' <summary>
    ''' Members come in begin/end pairs, with an odd value beginning and the next even value ending.
    ''' Per the descriptions, 1 and 2 bracket a plain-text block repeated per order item, and 3 and
    ''' 4 bracket a repeated HTML table row. There is no _NA member, so the default 0 is unnamed.
    ''' </summary>
    Public Enum ConstructElementIDs

        <Description("Začátek opakování položek objednávky (čistý text)")> RepeatOrderItemsTextBeginning = 1
        <Description("Konec opakování položek objednávky (čistý text)")> RepeatOrderItemsTextEnd = 2

        <Description("Začátek opakování položek objednávky (řádek HTML tabulky)")> RepeatOrderItemsHTMLTableRowBeginning = 3
        <Description("Konec opakování položek objednávky (řádek HTML tabulky)")> RepeatOrderItemsHTMLTableRowEnd = 4

    End Enum

    ''' <summary>
    ''' Numbers 7, 49 and 90 to 100 are free. A new marker needs a free number here with its
    ''' Description, and the same number in its subject's MarkerIDsFor… enum.
    ''' </summary>
    Public Enum MarkerIDs

        ''' <summary>
        ''' -1, labelled N/A, stands for an undefined marker and belongs to no subset enum.
        ''' </summary>
        <Description("N/A")> _NA = -1 'NOT DEFINED

        <Description("ID střediska")> SystemBranchID = 1
        <Description("Název firmy")> SystemBranchCompanyName = 2

        <Description("ID objednávky")> OrderID = 3
        <Description("Číslo objednávky")> OrderNumber = 4
        <Description("Datum objednávky")> OrderDate = 5
        <Description("Poznámka objednávky")> OrderNote = 6

        ''' <summary>
        ''' Partner markers start at 8, and 7 is unused in every marker enum.
        ''' </summary>
        <Description("ID partnera")> PartnerID = 8
        <Description("Název partnera")> PartnerName = 9
        <Description("ID provozovny")> PartnerBranchID = 10
        <Description("Název provozovny")> PartnerBranchName = 11

        <Description("ID dopravy")> TransportID = 12
        <Description("Název dopravy")> TransportName = 13

        ''' <summary>
        ''' Each carrier group from 14 to 48 starts with an ID and a name, then has its own mix of
        ''' fields. Group 14–18 ends with a URL and has no ZIP code, while 19–28 adds country,
        ''' phone, email, URL and hours.
        ''' </summary>
        <Description("Zásilkovna - ID")> TransportZasilkovnaID = 14
        <Description("Zásilkovna - Název")> TransportZasilkovnaName = 15
        <Description("Zásilkovna - Ulice")> TransportZasilkovnaStreet = 16
        <Description("Zásilkovna - Město")> TransportZasilkovnaCity = 17
        <Description("Zásilkovna - URL")> TransportZasilkovnaURL = 18

        <Description("Pobočka - ID")> TransportSystemBranchID = 19
        <Description("Pobočka - Název")> TransportSystemBranchName = 20
        <Description("Pobočka - Ulice")> TransportSystemBranchStreet = 21
        <Description("Pobočka - Město")> TransportSystemBranchCity = 22
        <Description("Pobočka - PSČ")> TransportSystemBranchZipCode = 23
        <Description("Pobočka - Stát")> TransportSystemBranchCountry = 24
        <Description("Pobočka - Telefon")> TransportSystemBranchPhoneNumber = 25
        <Description("Pobočka - Email")> TransportSystemBranchEmail = 26
        <Description("Pobočka - URL")> TransportSystemBranchURL = 27
        <Description("Pobočka - Otevírací hodiny")> TransportSystemBranchOpeningHours = 28

        <Description("Balíkovna - ID")> TransportBalikovnaID = 29
        <Description("Balíkovna - Název")> TransportBalikovnaName = 30
        <Description("Balíkkovna - Ulice")> TransportBalikovnaStreet = 31
        <Description("Balíkovna - Město")> TransportBalikovnaCity = 32
        <Description("Balíkovna - PSČ")> TransportBalikovnaZipCode = 33
        <Description("Balíkovna - Otevírací hodiny")> TransportBalikovnaOpeningHours = 34

        ''' <summary>
        ''' Group 35–42 carries phone and email besides the address. Groups 29–34 and 43–48 carry
        ''' ZIP code and opening hours but neither phone nor email.
        ''' </summary>
        <Description("DPD - ID")> TransportDPDID = 35
        <Description("DPD - Název")> TransportDPDName = 36
        <Description("DPD - Ulice")> TransportDPDStreet = 37
        <Description("DPD - Město")> TransportDPDCity = 38
        <Description("DPD - PSČ")> TransportDPDZipCode = 39
        <Description("DPD - Telefon")> TransportDPDPhoneNumber = 40
        <Description("DPD - Email")> TransportDPDEmail = 41
        <Description("DPD - Otevírací hodiny")> TransportDPDOpeningHours = 42

        <Description("PPL - ID")> TransportPPLID = 43
        <Description("PPL - Název")> TransportPPLName = 44
        <Description("PPL - Ulice")> TransportPPLStreet = 45
        <Description("PPL - Město")> TransportPPLCity = 46
        <Description("PPL - PSČ")> TransportPPLZipCode = 47
        <Description("PPL - Otevírací hodiny")> TransportPPLOpeningHours = 48

        ''' <summary>
        ''' Order items run from 50 to 66, after the gap at 49. Prices come in triples per unit
        ''' (59–61) and per line total (62–64), each as without VAT, VAT alone and with VAT.
        ''' </summary>
        <Description("Položka objednávky - ID")> OrderItemID = 50
        <Description("Položka objednávky - Kód")> OrderItemCode = 51
        <Description("Položka objednávky - Výrobce")> OrderItemBrandName = 52
        <Description("Položka objednávky - Název")> OrderItemName = 53
        <Description("Položka objednávky - Množství objednáno")> OrderItemQuantityOrdered = 54
        <Description("Položka objednávky - Množství zrušeno")> OrderItemQuantityCanceled = 55
        <Description("Položka objednávky - Množství připravováno")> OrderItemQuantityPreparing = 56
        <Description("Položka objednávky - Množství připraveno")> OrderItemQuantityPrepared = 57
        <Description("Položka objednávky - Množství dodáno")> OrderItemQuantityIssued = 58
        <Description("Položka objednávky - Cena za MJ bez DPH")> OrderItemUnitPriceWithoutVAT = 59
        <Description("Položka objednávky - Cena za MJ DPH")> OrderItemUnitPriceVAT = 60
        <Description("Položka objednávky - Cena za MJ s DPH")> OrderItemUnitPriceWithVAT = 61
        <Description("Položka objednávky - Cena celkem bez DPH")> OrderItemItemPriceWithoutVAT = 62
        <Description("Položka objednávky - Cena celkem DPH")> OrderItemItemPriceVAT = 63
        <Description("Položka objednávky - Cena celkem s DPH")> OrderItemItemPriceWithVAT = 64
        <Description("Položka objednávky - Sleva (%)")> OrderItemDiscountPercent = 65
        <Description("Položka objednávky - Sazba DPH (%)")> OrderItemVATRate = 66

        ''' <summary>
        ''' The ODB markers, labelled as billing details, include the IC, DIC and ICDPH fields
        ''' (72–74), which the PRJ block lacks.
        ''' </summary>
        <Description("Fakturační údaje - Název")> OrderODBName = 67
        <Description("Fakturační údaje - Ulice")> OrderODBStreet = 68
        <Description("Fakturační údaje - Město")> OrderODBCity = 69
        <Description("Fakturační údaje - PSČ")> OrderODBZipCode = 70
        <Description("Fakturační údaje - Stát")> OrderODBCountry = 71
        <Description("Fakturační údaje - IČ")> OrderODBIC = 72
        <Description("Fakturační údaje - DIČ")> OrderODBDIC = 73
        <Description("Fakturační údaje - IČDPH")> OrderODBICDPH = 74

        ''' <summary>
        ''' The PRJ markers, labelled as delivery details, have phone and email instead.
        ''' </summary>
        <Description("Dodací údaje - Název")> OrderPRJName = 75
        <Description("Dodací údaje - Ulice")> OrderPRJStreet = 76
        <Description("Dodací údaje - Město")> OrderPRJCity = 77
        <Description("Dodací údaje - PSČ")> OrderPRJZipCode = 78
        <Description("Dodací údaje - Stát")> OrderPRJCountry = 79
        <Description("Dodací údaje - Telefon")> OrderPRJPhoneNumber = 80
        <Description("Dodací údaje - Email")> OrderPRJEmail = 81

        <Description("Celková částka objednávky")> OrderTotalPrice = 82
        <Description("Měna objednávky")> OrderCurrency = 83

        ''' <summary>
        ''' Declared here but numbered 101, out of sequence with its neighbours. It belongs to
        ''' MarkerIDsForOrder, not to the transport group that follows.
        ''' </summary>
        <Description("Sledování zásilky (URL)")> OrderPackageTrackingURL = 101

        ''' <summary>
        ''' 84–89 continue the numbering after 83 yet are transport markers, listed in
        ''' MarkerIDsForTransport with 12–48.
        ''' </summary>
        <Description("InPost - ID")> TransportInPostID = 84
        <Description("InPost - Kód")> TransportInPostName = 85
        <Description("InPost - Ulice")> TransportInPostStreet = 86
        <Description("InPost - Město")> TransportInPostCity = 87
        <Description("InPost - PSČ")> TransportInPostZipCode = 88
        <Description("InPost - Otevírací hodiny")> TransportInPostOpeningHours = 89

    End Enum

    ''' <summary>
    ''' The subset enums carry no Description and no _NA. CType(CInt(value), MarkerIDs) turns any
    ''' member into its master entry; for example, SystemBranchCompanyName (2) here becomes
    ''' MarkerIDs.SystemBranchCompanyName.
    ''' </summary>
    Public Enum MarkerIDsForSystemBranch

        SystemBranchID = 1
        SystemBranchCompanyName = 2

    End Enum

    ''' <summary>
    ''' Gathers 3–6, 67–83 and 101, the order markers spread across three ranges of MarkerIDs.
    ''' </summary>
    Public Enum MarkerIDsForOrder

        OrderID = 3
        OrderNumber = 4
        OrderDate = 5
        OrderNote = 6

        OrderODBName = 67
        OrderODBStreet = 68
        OrderODBCity = 69
        OrderODBZipCode = 70
        OrderODBCountry = 71
        OrderODBIC = 72
        OrderODBDIC = 73
        OrderODBICDPH = 74

        OrderPRJName = 75
        OrderPRJStreet = 76
        OrderPRJCity = 77
        OrderPRJZipCode = 78
        OrderPRJCountry = 79
        OrderPRJPhoneNumber = 80
        OrderPRJEmail = 81

        OrderTotalPrice = 82
        OrderCurrency = 83

        OrderPackageTrackingURL = 101

    End Enum

    ''' <summary>
    ''' Mirrors 50–66 one for one.
    ''' </summary>
    Public Enum MarkerIDsForOrderItem

        OrderItemID = 50
        OrderItemCode = 51
        OrderItemBrandName = 52
        OrderItemName = 53
        OrderItemQuantityOrdered = 54
        OrderItemQuantityCanceled = 55
        OrderItemQuantityPreparing = 56
        OrderItemQuantityPrepared = 57
        OrderItemQuantityIssued = 58
        OrderItemUnitPriceWithoutVAT = 59
        OrderItemUnitPriceVAT = 60
        OrderItemUnitPriceWithVAT = 61
        OrderItemItemPriceWithoutVAT = 62
        OrderItemItemPriceVAT = 63
        OrderItemItemPriceWithVAT = 64
        OrderItemDiscountPercent = 65
        OrderItemVATRate = 66

    End Enum

    Public Enum MarkerIDsForPartner

        PartnerID = 8
        PartnerName = 9
        PartnerBranchID = 10
        PartnerBranchName = 11

    End Enum

    ''' <summary>
    ''' Covers two ranges, 12–48 and 84–89, so a range check for 12 to 48 alone would miss the last
    ''' group.
    ''' </summary>
    Public Enum MarkerIDsForTransport

        TransportID = 12
        TransportName = 13

        TransportZasilkovnaID = 14
        TransportZasilkovnaName = 15
        TransportZasilkovnaStreet = 16
        TransportZasilkovnaCity = 17
        TransportZasilkovnaURL = 18

        TransportSystemBranchID = 19
        TransportSystemBranchName = 20
        TransportSystemBranchStreet = 21
        TransportSystemBranchCity = 22
        TransportSystemBranchZipCode = 23
        TransportSystemBranchCountry = 24
        TransportSystemBranchPhoneNumber = 25
        TransportSystemBranchEmail = 26
        TransportSystemBranchURL = 27
        TransportSystemBranchOpeningHours = 28

        TransportBalikovnaID = 29
        TransportBalikovnaName = 30
        TransportBalikovnaStreet = 31
        TransportBalikovnaCity = 32
        TransportBalikovnaZipCode = 33
        TransportBalikovnaOpeningHours = 34

        TransportDPDID = 35
        TransportDPDName = 36
        TransportDPDStreet = 37
        TransportDPDCity = 38
        TransportDPDZipCode = 39
        TransportDPDPhoneNumber = 40
        TransportDPDEmail = 41
        TransportDPDOpeningHours = 42

        TransportPPLID = 43
        TransportPPLName = 44
        TransportPPLStreet = 45
        TransportPPLCity = 46
        TransportPPLZipCode = 47
        TransportPPLOpeningHours = 48

        TransportInPostID = 84
        TransportInPostName = 85
        TransportInPostStreet = 86
        TransportInPostCity = 87
        TransportInPostZipCode = 88
        TransportInPostOpeningHours = 89

    End Enum

End Namespace
