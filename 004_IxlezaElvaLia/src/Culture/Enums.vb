' Declares the culture-related enumerations shared across the program: currencies, number and date
' formatting choices, phone analysis statuses, calendar units, countries, languages and
' country-list options. These types hold no logic. Extra data rides on attributes: Description
' holds display text, and ACurrency or SQLCollation appear on a few members, so other code must
' read them by reflection on the enum fields. Several enums start at 1 or use -1 for an unset
' member. In those types the default value 0 of a new field names no member.
Imports System.ComponentModel

Namespace Culture
    ''' <summary>
    ''' Member values are sparse codes, not a sequence. _notset (-1) and _unknown (143) sit beside
    ''' the real codes, and 0 names no member, so an unassigned Currencies field matches none of
    ''' them.
    ''' </summary>
    Public Enum Currencies
        _notset = -1
        _unknown = 143
        ''' <summary>
        ''' Only these five members carry ACurrency, each with the same pattern string and its own
        ''' second argument, so any code reading that attribute gets its data from these five alone.
        ''' </summary>
        <ACurrency("# ### ##0.00", "Kč")> CZK = 144
        <ACurrency("# ### ##0.00", "")> EUR = 15907
        <ACurrency("# ### ##0.00", "zlt.")> PLN = 16034
        <ACurrency("# ### ##0.00", "Sk")> SKK = 15906
        <ACurrency("# ### ##0.00", "")> USD = 145
        ''' <summary>
        ''' From GBP down, no member has an ACurrency attribute, so an attribute lookup on any of
        ''' them finds nothing and callers must cope with that.
        ''' </summary>
        GBP = 16036
        DKK = 16032
        HUF = 16033
        SEK = 16035
        NOK = 16037
        LTL = 16038
        LVL = 16039
        CYP = 16040
        EEK = 16041
        MTL = 16043
        IRR = 18001
        BAM = 163784
        RON = 163785
        CHF = 163786
        AUD = 163787
        BGN = 163788
        MUR = 163789
        KES = 163790
        HRK = 163791
        UAH = 163801
        RUB = 163802
    End Enum


    ''' <summary>
    ''' Values run 1 to 8 with no 0 member, so the default value of a new field has no name here.
    ''' </summary>
    Public Enum SymbolPositionTypes
        _MinusValueSymbol = 1
        _MinusValue_Symbol = 2
        _Minus_ValueSymbol = 3
        _Minus_Value_Symbol = 4
        _MinusSymbolValue = 5
        _MinusSymbol_Value = 6
        _Minus_SymbolValue = 7
        _Minus_Symbol_Value = 8
    End Enum

    ''' <summary>
    ''' No explicit values are given, so LongDate is 0 and the default, and the rest follow in order
    ''' up to ShortDateTime at 5.
    ''' </summary>
    Public Enum DateTimeFormat
        LongDate
        ShortDate
        LongTime
        ShortTime
        LongDateTime
        ShortDateTime
    End Enum

    ''' <summary>
    ''' Numbered 1 to 4; as in SymbolPositionTypes, 0 is not a member.
    ''' </summary>
    Public Enum GroupingNumbersTypes
        _123456789 = 1
        _123456_456 = 2
        _123_123_123 = 3
        _12_34_56_789 = 4
    End Enum

    ''' <summary>
    ''' _na is -1, so an unassigned status reads as Empty at 0. The Valid states are 1 to 3 and the
    ''' Invalid states are 4 and 5.
    ''' </summary>
    Public Enum PhoneAnalyzerStatuses
        _na = -1
        Empty = 0
        Valid = 1
        Valid_MissingPrefix = 2
        Valid_UnknownPrefix = 3
        Invalid = 4
        Invalid_UnsupportedChracter = 5
    End Enum

    ''' <summary>
    ''' Měsíce
    ''' </summary>
    Public Enum Mesice
        ''' <summary>
        ''' Values run 1 to 12 with no 0 member. Display text comes from Description, so Sprpen
        ''' shows the text given there rather than its member name.
        ''' </summary>
        <Description("Leden")> Leden = 1
        <Description("Únor")> Unor = 2
        <Description("Březen")> Brezen = 3
        <Description("Duben")> Duben = 4
        <Description("Květen")> Kveten = 5
        <Description("Červen")> Cerven = 6
        <Description("Červenec")> Cervenec = 7
        <Description("Srpen")> Sprpen = 8
        <Description("Září")> Zari = 9
        <Description("Říjen")> Rijen = 10
        <Description("Listopad")> Listopad = 11
        <Description("Prosinec")> Prosinec = 12
    End Enum

    ''' <summary>
    ''' Oblasti
    ''' </summary>
    Public Enum Regions
        ''' <summary>
        ''' _NA is -1 and 0 is unused, so a default Regions value names no member.
        ''' </summary>
        _NA = -1

        Tuzemsko = 1
        EU = 2
        Other = 3
    End Enum

    ''' <summary>
    ''' Kvartály
    ''' </summary>
    Public Enum Quarters
        Q1 = 1
        Q2 = 2
        Q3 = 3
        Q4 = 4
    End Enum

    ''' <summary>
    ''' Typ Doby
    ''' </summary>
    Public Enum Perioda
        _NA = -1
        <Description("Den")> Den = 1
        <Description("Týden")> Tyden = 2
        <Description("Měsíc")> Mesic = 3
        <Description("Čtvrtletí")> Ctvrtleti = 4
        ''' <summary>
        ''' Value 5 is skipped: Ctvrtleti is 4 and Rok is 6, so casting 5 to Perioda yields an
        ''' unnamed value.
        ''' </summary>
        <Description("Rok")> Rok = 6
        <Description("Desetiletí")> Desetileti = 7
    End Enum


    ''' <summary>
    ''' Numbered 1 to 7, unlike System.DayOfWeek, which runs 0 to 6, so converting between the two
    ''' needs more than a plain cast.
    ''' </summary>
    Public Enum DaysOfWeek
        Pondeli = 1
        Utery = 2
        Streda = 3
        Ctvrtek = 4
        Patek = 5
        Sobota = 6
        Nedele = 7
    End Enum

    ''' <summary>
    ''' Skupiny států
    ''' </summary>
    Public Enum CountryGroups
        ''' <summary>
        ''' NotSet is given 0 explicitly and is the default; EHS and Other follow implicitly as 1
        ''' and 2.
        ''' </summary>
        <Description("(nenastaveno)")> NotSet = 0
        <Description("EHS")> EHS
        <Description("Ostatní")> Other
    End Enum

    ''' <summary>
    ''' Země
    ''' </summary>
    Public Enum CountryModels
        ''' <summary>
        ''' _Custom_ is -1 and the named countries run without gaps from 0 to 29, so CzechRepublic
        ''' is the default value.
        ''' </summary>
        _Custom_ = -1
        <Description("Česká republika")> CzechRepublic = 0
        <Description("Slovenská republika")> Slovakia = 1
        <Description("Polsko")> Poland = 2
        <Description("Německo")> Germany = 3
        <Description("Maďarsko")> Hungary = 4
        <Description("Rakousko")> Austria = 5
        <Description("Ukraina")> Ukraine = 6
        <Description("Ruská federace")> Russia = 7
        <Description("Estonsko")> Estonia = 8
        <Description("Lotyšsko")> Latvia = 9
        <Description("Řecko")> Grrece = 10
        <Description("Bulharsko")> Bulgaria = 11
        <Description("Francie")> France = 12
        <Description("Rumunsko")> Romania = 13
        <Description("Holandsko")> Neederland = 14
        <Description("Belgie")> Belgium = 15
        <Description("Chorvatsko")> Croatia = 16
        <Description("Kypr")> Cyprus = 17
        <Description("Dánsko")> Denmark = 18
        <Description("Finsko")> Finland = 19
        <Description("Irsko")> Ireland = 20
        <Description("Itálie")> Italy = 21
        <Description("Litva")> Lithuania = 22
        <Description("Lucembursko")> Luxembourg = 23
        <Description("Malta")> Malta = 24
        <Description("Portugalsko")> Portugal = 25
        <Description("Slovinsko")> Slovenia = 26
        <Description("Španělsko")> Spain = 27
        <Description("Švédsko")> Sweden = 28
        <Description("Velká Británie")> UnitedKingdom = 29
    End Enum

    ''' <summary>
    ''' Jazyk
    ''' </summary>
    Public Enum Languages
        _NA = -1

        ''' <summary>
        ''' Only cs and pl carry SQLCollation, so a collation lookup by language has an answer for
        ''' these two alone.
        ''' </summary>
        <SQLCollation(SQLClient.Collations.Czech_CI_AS), Description("Česky")> cs = 0
        <SQLCollation(SQLClient.Collations.Polish_CI_AS), Description("Polski")> pl = 1
        <Description("English (UK)")> en = 2
        <Description("Deutsch")> de = 3
        <Description("Slovensky")> sk = 4
        <Description("Maďarština")> hu = 5
        <Description("Holandština")> nl = 6
        <Description("Ruština")> ru = 7
        <Description("Estonština")> et = 8
        <Description("Lotyšština")> lv = 9
        <Description("Litevština")> lt = 10
        <Description("Arabština")> ar = 11
        <Description("Franzouzština")> fr = 12
        <Description("Italština")> it = 13
        <Description("Portugalština")> pt = 14
        <Description("Rumunština")> ro = 15
        <Description("Španělština")> es = 16
        <Description("Turečtina")> tr = 17
        <Description("Bulharština")> bg = 18
        <Description("Slovinština")> sl = 19
        <Description("Srbština")> sr = 20
        <Description("Chorvatština")> hr = 21
        ''' <summary>
        ''' Values jump from hr at 21 to gr at 25, so 22 to 24 name no member and the language
        ''' values are not contiguous.
        ''' </summary>
        <Description("Řečtina")> gr = 25
        <Description("Dánština")> da = 26
        <Description("Finština")> fi = 27
        <Description("Lucemburština")> lb = 28
        <Description("Švédština")> sv = 29
        <Description("Ukrajina")> ua = 30
    End Enum

    ''' <summary>
    ''' Měsíční, roční ...
    ''' </summary>
    Public Enum InvoicingPeriod
        _NA = -1

        ''' <summary>
        ''' After _NA at -1, implicit numbering resumes at 0, so OneWeek is 0 and the default,
        ''' TwoWeeks is 1, Month is 2 and Day is 3.
        ''' </summary>
        <Description("Každý týden")> OneWeek
        <Description("Každý 2 týdny")> TwoWeeks
        <Description("1 x za měsíc")> Month
        <Description("Každý den")> Day
    End Enum

    ''' <summary>
    ''' Možné zobrazení
    ''' </summary>
    Public Enum CountryListOptions
        ''' <summary>
        ''' Implicit values run from Primary at 0 to behalvezelf at 5. FromListOnly reuses 1, so
        ''' converting 1 to a name may return either name.
        ''' </summary>
        Primary
        Primary_Accessible
        Primary_Accessible_Neighbours
        All
        Empty
        ''' <summary>
        ''' Every country except the primary one.
        ''' </summary>
        behalvezelf
        ''' <summary>
        ''' The primary country and the accessible list only.
        ''' </summary>
        FromListOnly = Primary_Accessible
    End Enum

    ''' <summary>
    ''' Možné typy zdrojů informací pro označení důležitosti v seznamu zemí
    ''' </summary>
    Public Enum CountryInfoFlags
        ''' <summary>
        ''' Values are sequential from 0, not bit flags: combining preffered (1) with neighbour (2)
        ''' by Or gives 3, which is the value of other.
        ''' </summary>
        primary
        preffered
        neighbour
        other
    End Enum
End Namespace
