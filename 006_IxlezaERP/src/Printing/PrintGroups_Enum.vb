' Holds the numeric IDs of print groups that link print settings to report sets, plus a print
' quality scale. IDs mix explicit and implicit values. A member without a value takes the previous
' value plus one, so inserting or moving a member inside an implicit run changes the IDs of every
' later member up to the next explicit value.
Namespace Printing
    ''' <summary>
    ''' Vyčet tiskových skupin (ID) nastavení a sestav
    ''' </summary>
    ''' <remarks>Přidat novou hodnotu do této skupiny je možné procedurou sp_TISKSEST_Novy_Typ_Sest_t
    ''' </remarks>
    Public Enum PrintGroups
        _NA = -1
        AdresniKarty = 1
        ''' <summary>
        ''' Implicit run: NakladoveListy = 2, Faktury = 3, and so on up to DochazkovySystem = 18.
        ''' </summary>
        NakladoveListy
        Faktury
        Dobropisy
        FakturySAlonzi 'UNUSED
        VydajoveDoklady
        ReklamacniListy
        ZpetneListy
        Prijemky
        Vydejky
        Paragony
        PrejimaciProtokoly
        ObjednavkaUDodavatele
        SeznamDoprav
        VychystavaniZbozi
        SeznamyVydanychDokladu
        ChyboveProtokolyPrijatychDokladu
        DochazkovySystem
        PrijmoveDoklady = 20
        JednostranneZapocty = 22
        Zapocty = 23
        ''' <summary>
        ''' From Pokladna = 25 the run reaches ZasilkaDodavateli = 36; LikvidacniProtokolyMajetku is
        ''' then set to 38 explicitly.
        ''' </summary>
        Pokladna = 25
        SkladovePodkarty
        Smernice
        SkladoveKarty
        Inventury
        BankovniVypisy
        Pripominky
        BankovniPrevody
        Upominky
        PracovniVykazy
        Reklamace
        ZasilkaDodavateli
        LikvidacniProtokolyMajetku = 38
        PostovniPoukazky = 40
        Inventura_Rozdily = 49
        UCTO_InterniDoklad = 50
        UCTO_LikvidaceDokladu
        ''' <summary>
        ''' The four summary cash documents take 55 to 58, and the UCTO_Rozvaha run below takes 60
        ''' to 64.
        ''' </summary>
        UCTO_SouhrnnyPokladniDokladPrijmovy = 55
        UCTO_SouhrnnyPokladniDokladVydajovy
        UCTO_SouhrnnyPokladniDokladPrijmovyMesicni
        UCTO_SouhrnnyPokladniDokladVydajovyMesicni
        UCTO_Rozvaha = 60
        UCTO_VykazZiskuAZtraty
        UCTO_RozvahaVeZkracenemRozsahu
        UCTO_VykazZiskuAZtratyVeZkracenemRozsahu
        UCTO_InventarizaceUctu
        SestavyDPH_SouhrnneHlaseni = 71
        SestavyDPH_PriznaniKDPH
        SestavyDPH_SeznamDanovychDokladuDleRadkuPriznani
        SestavyDPH_SouhrnneHlaseniKontrolniSeznam = 76
        ZalohoveFaktury = 81
        ObjednavkyOdberatelu = 90
        PrejimaciProtokolPripojenychDodacichListu = 95
        AdresniKarta_Partneri = 101
        UCTO_HlavniUcetniKniha = 105
        UCTO_Inventarizace = 106
        NakladoveListy_Archy = 150
        Manifest = 151
        SeznamManifestu = 152
        Produkty = 201
        ''' <summary>
        ''' Produkty_StitkyNaZbozi = 202 and SkladovaKarta_StitkyNaZbozi = 203, following Produkty =
        ''' 201.
        ''' </summary>
        Produkty_StitkyNaZbozi
        SkladovaKarta_StitkyNaZbozi
        DanovyDokladNaPrijatouPlatbu = 301
        PoptavkyUDodavatele
        PoptavkyOdberatelu
        NabidkyDodavatelu
        NabidkyOdberatelum
        SeznamUzivatelu = 401
        SeznamDopravSkupin
        SeznamDoprav_Vybrane
        SeznamSkladu = 411
        SeznamSkladu_Vybrane
        SeznamSektoru
        SeznamZon
        SeznamPozic
        SeznamStredisek = 417
        SeznamStredisek_Vybrane
        Seznam_DynamickeInventuryDruhaFaze_VybraneProdukty = 421
        Seznam_DynamickeInventuryPrvniFaze_VybraneInventurniPrikazy
        SeznamUzivatelu_Vybrane = 431
        SeznamBankovnichVypisu = 451
        SeznamBankovnichVypisu_Partner
        SeznamBankovnichVypisu_Vybrane
        VyplatniListky = 501
        NavrhyVyplat
        PozicniStitky
        SkladovePrevody = 600
        Objednavkyodberatelu_Predexpedice = 601
        MezipobockoveObjednavky
        HromadneDodaciListy = 700
        SkladovePrijemky
        InventarizaceSkladu
        ''' <summary>
        ''' 703 is exactly the next value the run from HromadneDodaciListy = 700 would give. A
        ''' member added after InventarizaceSkladu would silently share 703 with
        ''' Sklad_StitkyNaPolice, because Visual Basic accepts duplicate enum values.
        ''' </summary>
        Sklad_StitkyNaPolice = 703
        Sklad_StitekMezistena = 704
        Vykryti_Objednavek_DodaciListy = 705
        ZpetnyListDodavatele = 750
        DodaciListKDanovemuDokladu = 800
        Objednavky_Seznam = 810
        Objednavky_Seznam_Partner
        Kosik = 906
        RealizaceObjednavekNaZakaznika = 960
        Inventura_Uzavreni = 1002
        Eshop_PrihlasovaciInformace = 2001
        PrikayKJizde = 2100
        TiskPrehleduVydejek = 10552
        Vyroba = 60002
        VydaneDoklady_Seznam = 100060
        VydaneDoklady_Seznam_Partner
        VydaneDoklady_Seznam_DateRange
        PrijateDoklady_Seznam = 100065
        ObjednavkyKDodavatelum_Seznam = 100072
        IntervalovaExpedice = 1039001
        ExpediceKReseni = 1039002
        MinimumsAtSectorsMoves = 1039003
        Objednavka_ProformaDL = 1039921
        ''' <summary>
        ''' PokladniPrevod through SeznamStitku continue from 1239921 and become 1239922 to 1239925.
        ''' </summary>
        RozvozovaPokladna = 1239921
        PokladniPrevod
        MzdovaSkupina
        SeznamStitku_Vybrane
        SeznamStitku
        RKSVDoc = 900009
        ''' <summary>
        ''' Declared last but valued next to PrijateDoklady_Seznam = 100065, so the declared order
        ''' here is not the value order.
        ''' </summary>
        PrijateDoklady_SeznamDleOznaceni = 100066
        PrijateDodListy_SeznamDleOznaceni = 100067
    End Enum


    ''' <summary>
    ''' Quality codes are Vysoka 1, Nizka 2, Stredni 3 and Koncept 4; the values are explicit, so
    ''' reordering the lines changes nothing.
    ''' </summary>
    Public Enum Quality
        Vysoka = 1
        Nizka = 2
        Stredni = 3
        Koncept = 4
    End Enum

End Namespace
