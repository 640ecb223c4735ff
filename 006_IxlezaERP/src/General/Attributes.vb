' Declares three enums. ListType gives sparse numeric list kinds, ListSortType picks either
' sort-index order or one of columns 1 to 8, and ListSortOrder picks ascending or descending. None
' of them has a member equal to 0, so a variable left at its default holds no named member.
Namespace General

    Public Enum ListType

        ''' <summary>
        ''' -1 marks an unset kind. The other values are sparse (1, 3, 5, 8 … 401401), so code must
        ''' not step through them as a range or assume that a cast integer names a member.
        ''' </summary>
        _NA = -1

        BankyTuzemske = 1
        PSC = 3
        Staty = 5
        JednotkyCasu = 8
        FormyOdeslaniDokladu = 10
        FormySpolupraceOsobVeFirme = 12
        VypovediPracovnihoPomeru = 14
        FunkceProfesni = 15
        FunkceVykonne = 16
        Jazyky = 17
        JazykyUrovenZnalosti = 18
        Mena = 19
        MernaJednotka = 20
        Oddeleni = 21
        Pohlavi = 22
        ReklamaceDuvodNeuznani = 24
        ReklamacePopisZavady = 25
        DuvodSrazkyZeMzdy = 29
        TitulyFyzickychOsob = 30
        TypyKontaktu = 31
        Vzdelani = 35
        ZdravodniPojistovny = 36
        ZpetnyListDuvodNeuznani = 38
        SortimentSluzeb = 47
        BankyZahranicni = 53
        RodinniPrislusnici = 61
        OstatniTypyBankovnichUctu = 116
        ObalySkupinove = 139
        ObalyPrepravni = 140
        ObalyMaterialy = 142
        DuvodStornaDokladu = 151
        DodavaneSluzby = 201
        MajetekKategorie = 301
        MajetekUmisteni = 303
        KonstatniSymbol = 309
        MajetekNazvoslovi = 333
        MajetekDuvodVyrazeni = 334
        ZpetnyListDuvodVraceniZbozi = 510
        OstatniDokladyDodavatele = 601
        CRMTypyJednaniSPartnerem = 888
        SmlouvyTypySmluv = 1101
        SmlouvyPoziceStranSmlouvy = 1102
        PokladniDokladUcel = 9902
        VysledekKontrolyPokladny = 11002
        StavDokonceniStudia = 11003
        Zkousky = 11007
        Skoleni = 11008
        DopravaDoZamestnani = 11009
        DuvodPreruseni = 11011
        Odmeny = 11100
        Pokuty = 11101
        Priplatky = 11102
        Srazky = 11103
        PracovniStav = 22002
        TypZaznamuKZamestnanci = 36001
        HlavniObchodniCinnost = 211001
        DuvodyArchivaceAdresniKarty = 211301
        VelikostSkladovePozice = 333020
        PoznamkaKObjednavceDodavatele = 333929
        SMSTemplate = 401401

    End Enum

    Public Enum ListSortType

        ''' <summary>
        ''' -1 selects sort-index order and 1 to 8 select a column position, so a column number from
        ''' 1 to 8 casts straight to its member.
        ''' </summary>
        OrderBy_SortIndex = -1
        OrderBy_Column_1 = 1
        OrderBy_Column_2 = 2
        OrderBy_Column_3 = 3
        OrderBy_Column_4 = 4
        OrderBy_Column_5 = 5
        OrderBy_Column_6 = 6
        OrderBy_Column_7 = 7
        OrderBy_Column_8 = 8

    End Enum

    Public Enum ListSortOrder

        ''' <summary>
        ''' Descending is spelled order_Desc in lowercase as declared, and Enum.Parse is
        ''' case-sensitive by default, so text to parse must match that spelling.
        ''' </summary>
        Order_Asc = 1
        order_Desc = 2

    End Enum


End Namespace
