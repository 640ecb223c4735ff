' Table identifiers, grouped in value ranges: the DOKLADY tables take 1 to 10, PROVOZOVNY 20 to
' 26, SKLAD 50 to 51 and OBJEDNAVKY 60 to 61. _NA = 0 is also what an unset variable holds.
Namespace Database
Public Enum TablesForValues
  _NA = 0
  DOKLADY = 1
  DOKLADY_CustomInfo = 2
  DOKLADY_Polozky = 3
  DOKLADY_Polozky_CustomInfo = 4
  DOKLADY_Settings = 5
  SMLOUVY = 6
  DOKLADY_Prevody = 7
  DOKLADY_Prevody_Polozky = 8
  DOKLADY_Prijemky = 9
  DOKLADY_Prijemky_CustomInfo = 10

  PROVOZOVNY_CIS_Sklady = 20
  PROVOZOVNY_CIS_Strediska = 25
  PROVOZOVNY_CIS_Strediska_Settings = 26

  SYSTEM_Kontakty = 30
  Z_SYSTEM_GLOBAL_SETTING = 40

  SKLAD_Produkty = 50
  SKLAD_Produkty_CustomInfo = 51

  OBJEDNAVKY = 60
  OBJEDNAVKY_Polozky = 61

  EDI_Settings_ISDOC = 70

End Enum
End Namespace
