Namespace Database
''' <summary>
''' Record types of the change log (GLOBAL_ICS_Log.IDRecordType holds the member name). Table.Parent
''' finds the parent of a table from the name before its "_".
''' </summary>
Public Enum Tables
  _NA = -1
  AUTOMAT
  BANKA_Prikazy
  BANKA_Vypisy
  MAJETEK
  PROJECT
  PROVOZOVNY
  REKLAMACE
  SKLAD_Produkty
  SYSTEM_Kontakty
  DOKLADY
  OBJEDNAVKY
  UZIVATELE
  VRACENKY
End Enum
End Namespace
