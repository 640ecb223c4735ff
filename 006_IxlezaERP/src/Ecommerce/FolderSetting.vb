' How a shop folder lists products. _NA, labelled as the default, is -1, while an unset variable's
' 0 matches no member.
Imports System.ComponentModel

Namespace Ecommerce
Public Enum FolderSetting
  <Description("Výchozí")> _NA = -1
  <Description("Zobrazit prvních x produktů a podkategorie")> ShowTopXProducts = 1
  <Description("Zobrazit produkty a podkategorie")> ShowProducts = 2
End Enum
End Namespace
