' Lists the record kinds that attachment documents can belong to, each with an explicit integer
' code; the codes are sparse and not in declaration order, and no two members share a value, so a
' stored code maps back to exactly one member.
Namespace DMS


    Public Enum AttachmentDocuments
        ''' <summary>
        ''' Všechny dokumenty v modulu
        ''' </summary>
        vsechny_ = -1
        DOKLAD = 1
        DOKLAD_UHRADY = 1001
        PRODUKT = 2
        PRODUKT_Dokumentace = 201
        SKLADKARTA = 3
        ADRESKARTA = 4
        SMLOUVA = 5
        POKLADNIDOKLAD = 7
        NAKLADOVYLIST = 9
        MAJETEK = 12
        UZIVATEL = 15
        OBJEDNAVKA = 17
        SKLADOVYPREVOD = 19
        OBCHODNIPRIPAD = 29
        VYDEJKA_PRIJEMKA = 40
        VEREJNA_SLOZKA_SYSTEMU = 150
        OSOBA_VE_FIRME = 250
        REKLAMACE = 350
        ZAMESTNANEC = 160 'Veřejné složky zaměstnanců
        ZAMESTANEC_POZNAMKA = 180 'Poznámka zaměstnance
        ''' <summary>
        ''' Declared before VRATKA yet numbered higher; every value is explicit, so declaration
        ''' order carries no meaning.
        ''' </summary>
        VRATKA_Polozka = 210
        VRATKA = 200
        SMERNICE = 1500
        UDALOST = 2001
        UKOL = 2002
        UKOL_Interni = 2003
        PERSONALISTIKA_MzdovaSkupina = 30050
        SHOP_PAGE_ANOTATION = 3001
        TRANSPORTATION_LABEL = 35460
    End Enum
End Namespace
