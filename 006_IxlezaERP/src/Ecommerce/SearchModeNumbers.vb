' Where to search a number: the TecDoc catalogue or the system's catalogue cards. ALL (0) covers
' both and is the unset value.
Imports System.ComponentModel

Namespace Ecommerce
Public Enum SearchModeNumbers
  <Description("Všechny možnosti")> ALL = 0
  <Description("Hledat číslo v katalogu TecDOC")> TecDoc = 1
  <Description("Hledat číslo v katalogových kartách v systému")> System = 2
End Enum
End Namespace
