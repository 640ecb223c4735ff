Namespace BusinessCases
''' <summary>
''' The second number in each trailing comment is not the value. For example, 13 stands beside
''' Ceka_se_na_nabidku_dodavatele = 2, so do not read it as the enum value.
''' </summary>
Public Enum StavPripadu
    Prazdny_obchodni_pripad = 0 ' | 1 | prázdné úkoly (obchodní případ)
    Vytvorit_poptavku_u_dodavatele = 1 ' | 2 | vytvořit poptávku u dodavatele
    Ceka_se_na_nabidku_dodavatele = 2 ' | 13 | čeká se na nabídku dodavatele
    Vytvorit_nabidku_odberateli = 3 ' | 3 | vytvořit nabídku odběrateli
    Ceka_na_objednavku_odběratele = 4 ' | 7 | čeká se na objednávku odběratele (zákazníka)
    Vytvorit_objednavku_u_dodavatele = 5 ' | 14 | vytvořit objednávku u dodavatele
    Ceka_se_na_dodavku_od_dodavatele = 6 ' | 18 | čeká na dodávku od dodavatele
    Vytvorit_vydejku_odberateli = 7 ' | 8 | vytvořit výdejku odběrateli
    Provest_fakturaci_odberateli = 8 ' | 9 | provést fakturaci odběrateli
    Expedovat_odberateli = 9 ' | 22 | expedovat odběrateli
    ''' <summary>
    ''' Two settled states exist, 15 and 100, and they do not compare equal.
    ''' </summary>
    Vyrizeno1 = 15 ' | 12 | vyřízeno
    Posoudit_reklamaci_nebo_vraceni_zbozi = 20 ' | 19 | posoudit reklamaci nebo vrácení zboží
    Reklamovat_zbozi_u_dodavatele = 21 ' | 20 | reklamovat zboží u dodavatele
    Dobropisovat_nebo_odeslat_reklamovane_nebo_vracene_zbozi_odberateli = 22 ' | 23 | dobropisovat nebo odeslat reklamované nebo vrácené zboží odběrateli
    Vyrizeno2 = 100 ' | 12 | vyřízeno
End Enum
End Namespace
